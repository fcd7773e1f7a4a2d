' Maps one row of the supplier table onto a private DataRow (mDataRow) and offers open, save, soft
' delete, reactivate, listing and filter operations over it. OpenRecord and the list methods build
' a nested FilterArguments that the base class turns into a WHERE clause. The typed properties
' read and write mDataRow. SaveRecord validates, then runs an INSERT or an UPDATE whose extra
' SELECT hands the new id and rowversion back into the row. The instance keeps state between calls
' in mbIsNew, OldId and EnforceDelete, and every mutating or fetching method first branches on
' mSysArgs.ClientType.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports Torvovia.CoolstoreMap

''' <summary>
''' Business object over a single DataRow (mDataRow). Suppliers are soft deleted through DeletedDate
''' and guarded against concurrent edits by the ConcurTimeStamp rowversion. Remote and mobile
''' clients route their work through DalvaVanProvider.
''' </summary>
<DataContract()> _
Public Class PackagingMaterialSupplier
    Inherits BaseBusinessClass

    ' required for nested data objects
    Public Const DISPLAY_FIELDNAME As String = "PackagingMaterialSupplierDescription"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, which supplies the wording of the delete and
    ''' dependency messages built in DeleteRecord and DeleteRecordOK.
    ''' </summary>
    Public Const ClassNameToText As String = "Packaging Material Supplier"

    ''' <summary>
    ''' Passed as the first argument of every SetFilter, GetFilterValue and SetDateRange call in
    ''' FilterArguments and returned by TableName, so each filter column is tied to this table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PackagingMaterialSupplier]"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored rowversion no longer matches the one held in mDataRow.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "Class Filter"
    ' required for nested data definitions and business method object


    Private Const LIST_SQL As String = "SELECT PackagingMaterialSupplierId, " & _
                                            "PackagingMaterialSupplierCode As [Packaging Material Supplier Code], " & _
                                            "PackagingMaterialSupplierDescription As [Packaging Material Supplier Description] " & _
                                       "FROM [dbo].[PackagingMaterialSupplier]"

    ''' <summary>
    ''' Appended after LIST_SQL by ListAsDataTable. LIST_SQL aliases its columns with spaced names,
    ''' and those aliases become the DataTable column names that callers receive instead of the raw
    ''' column names.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackagingMaterialSupplierDescription"

    ''' <summary>
    ''' Base code asks for filters through this factory, so every filter it builds carries the
    ''' DeletedDate parameter that the FilterArguments constructor registers.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' must be same as above
        Return New FilterArguments
    End Function

    ' following code is for cases where data declares additional where fields
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        ' Translates a property name used in a filter expression into its column name. For example
        ' a member named "ID" yields "PackagingMaterialSupplierId", and the other listed names map
        ' to themselves.
        Select Case m.Name
            Case "ID" : Return "PackagingMaterialSupplierId"
            Case "PackagingMaterialSupplierCode" : Return "PackagingMaterialSupplierCode"
            Case PackagingMaterialSupplier.DISPLAY_FIELDNAME : Return PackagingMaterialSupplier.DISPLAY_FIELDNAME ' don't remove - required
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            ' Any property outside the listed set, such as PackagingMaterials, raises
            ' NotSupportedException rather than producing an unknown column.
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function


#End Region

#Region "Generic Class Handlers - All Classes"

    ''' <summary>
    ''' Returning False opts this class out of the generic UI; the base class reads this flag.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Yields the supplier code, so a record with code "AB12" displays as "AB12" wherever the
    ''' object is converted to text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim builder As New System.Text.StringBuilder
            If builder.Length > 0 Then
                builder.Append(", ")
            End If
            builder.Append(PackagingMaterialSupplierCode)
            Return builder.ToString
        End Get
    End Property


    ''' <summary>
    ''' Names the code column as the member to search on, matching the unique key checked in
    ''' ValidateRecordUsingDatabase and FetchListTestUnique.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "PackagingMaterialSupplierCode"
        End Get
    End Property

    ''' <summary>
    ''' The key column name is repeated in ValueMember, GetPropertysFieldName, FieldNames and the
    ''' SQL strings, so renaming the column means changing all of them together.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PackagingMaterialSupplierId"
        End Get
    End Property


    ''' <summary>
    ''' List controls bind the id column as the stored value and the description column
    ''' (DisplayMember) as the visible text.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PackagingMaterialSupplierId"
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

    ''' <summary>
    ''' Simply defers to the base class; kept as an override point.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    'Uses the same property name as your primary key. Its used by the front end
    ' to identify the current record by searching of id.
    Public Overrides Property ID() As Object
        Get
            ' A row whose key was cleared through the setter holds DBNull; reporting 0 keeps the
            ' getter castable to Integer, which the relationship properties and
            ' SaveCheckedListData rely on.
            If IsDBNull(mDataRow("PackagingMaterialSupplierId")) Then
                ' makes dropdown lists work when new record
                Return 0
            Else
                Return mDataRow("PackagingMaterialSupplierId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull become DBNull in the row, which the ID getter then reports
            ' as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("PackagingMaterialSupplierId") = DBNull.Value
            Else
                mDataRow("PackagingMaterialSupplierId") = Value
            End If
        End Set
    End Property

#End Region

#Region "Data Properites"

    ''' <summary>
    ''' The Required and StringLength(10) attributes describe the rule for UI validation;
    ''' ValidateRecord enforces only the non-empty part on save.
    ''' </summary>
    <DisplayName("Code")> _
    <RadPropertyKey("[dbo].[PackagingMaterialSupplier]", "PackagingMaterialSupplierCode")> _
    <StringLength(10)> _
    <Required(ErrorMessage:="Code is required")> _
    Public Property PackagingMaterialSupplierCode() As String
        Get
            Return CType(mDataRow("PackagingMaterialSupplierCode"), String)
        End Get
        Set(ByVal value As String)
            ' VB's Trim turns "  AB12 " into "AB12" and Nothing into "", so the stored code never
            ' carries edge spaces and an unset value fails ValidateRecord rather than holding a
            ' null.
            mDataRow("PackagingMaterialSupplierCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' StringLength(50) and Required apply to the description column named by DISPLAY_FIELDNAME.
    ''' </summary>
    <DisplayName("Description")> _
        <RadPropertyKey("[dbo].[PackagingMaterialSupplier]", "PackagingMaterialSupplierDescription")> _
        <StringLength(50)> _
        <Required(ErrorMessage:="Description is required")> _
    Public Property PackagingMaterialSupplierDescription() As String
        Get
            Return CType(mDataRow("PackagingMaterialSupplierDescription"), String)
        End Get
        Set(ByVal value As String)
            ' Trimmed the same way as the code, so Nothing is stored as "" and caught by
            ' ValidateRecord.
            mDataRow("PackagingMaterialSupplierDescription") = Trim(value)
        End Set
    End Property


    ''' <summary>
    ''' The value doubles as the soft-delete flag: Constants.EmptyDateValue marks an active record,
    ''' and any other date marks it deleted.
    ''' </summary>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey("[dbo].[PackagingMaterialSupplier]", "DeletedDate")> _
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow("DeletedDate"), Date)
        End Get
        Set(ByVal value As Date)
            ' A default Date (Nothing) is normalised to EmptyDateValue, so assigning Nothing
            ' reactivates the record in memory. Assigning an actual date sets RecordIsDeleted to
            ' True before the row is written.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[PackagingMaterialSupplier]", "CreatedDateTime")> _
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A row that came from mDataTableInit without AddNew has no default for this column,
            ' so it is DBNull and the property returns Date's default value.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CType(mDataRow("CreatedDateTime"), Date)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[dbo].[PackagingMaterialSupplier]", "ConcurTimeStamp")> _
<UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Holds the rowversion read back after each save; it is sent as the WHERE match on
            ' update and is Nothing until the record has been loaded or saved once.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region "Data relationships reverse"

    ''' <summary>
    ''' Each access builds a fresh PackagingMaterial helper on the same system arguments and
    ''' transaction and runs a new query keyed by this supplier's id and CreatedDateTime, so results
    ''' are not cached.
    ''' </summary>
    ReadOnly Property PackagingMaterials() As List(Of PackagingMaterial)
        Get
            Dim myPackagingMaterials As New PackagingMaterial(mSysArgs, mDbTransaction)
            Return myPackagingMaterials.ListAsPackagingMaterialsByPackagingMaterialSupplierId(CType(Me.ID, Integer), Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as PackagingMaterials: a new helper and a new query on every read, keyed by
    ''' this supplier's id and CreatedDateTime.
    ''' </summary>
    ReadOnly Property PackagingMaterialReceipts() As List(Of PackagingMaterialReceipt)
        Get
            Dim myPackagingMaterialReceipts As New PackagingMaterialReceipt(mSysArgs, mDbTransaction)
            Return myPackagingMaterialReceipts.ListAsPackagingMaterialReceiptsByPackagingMaterialSupplierId(CType(Me.ID, Integer), Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Same pattern again, for the link records between packaging materials and suppliers.
    ''' </summary>
    ReadOnly Property PackagingMaterialToPackagingMaterialSuppliers() As List(Of PackagingMaterialToPackagingMaterialSupplier)
        Get
            Dim myPackagingMaterialToPackagingMaterialSuppliers As New PackagingMaterialToPackagingMaterialSupplier(mSysArgs, mDbTransaction)
            Return myPackagingMaterialToPackagingMaterialSuppliers.ListAsPackagingMaterialToPackagingMaterialSuppliersByPackagingMaterialSupplierId(CType(Me.ID, Integer), Me.CreatedDateTime)
        End Get
    End Property

#End Region

#Region "Class Methods"

    ''' <summary>
    ''' Starts a blank record: a new row from CreateDataRow, flagged new, with OldId reset so that
    ''' no later update can target an old id. CreatedDateTime is set here in memory only, because
    ''' the INSERT sends just the code, description and DeletedDate.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every copied column value but marks the object new, so the next save runs the INSERT.
    ''' On that path ConcurTimeStamp is an output parameter, so the copied rowversion is never sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True ' because cloning the object creates a new record
        OldId = 0
        mDataRow("PackagingMaterialSupplierId") = 0 ' setting value to zero results in DBNull.Value when saving
    End Sub

#Region "RecordExists"

    ''' <summary>
    ''' Passes straight to the base implementation; the overload below funnels into this one.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean ' Shared
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull counts as absent without a query; any other value is converted to Integer and looked
    ''' up as an id filter, so "5" and 5 behave the same.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean ' Shared
        If IsDBNull(value) Then
            Return False
        Else
            Dim myFilterArguments As FilterArguments = New FilterArguments
            With myFilterArguments
                .ClearFilterParameters()
                .Id() = CType(value, Integer)
            End With
            Return Me.RecordExists(myFilterArguments)
        End If
    End Function
#End Region

    ''' <summary>
    ''' Builds a template row from a fresh instance's own table so the caller's row is initialised
    ''' with this class's columns, in FieldNames order.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim row As DataRow = New PackagingMaterialSupplier(mSysArgs, mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Resolves a supplier code to its integer key through the generic base lookup.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#Region "GetFieldNames"
    ' Must be public overrides
    Public Overrides Function GetFieldNames() As String()
        ' Column order matches mDataTableInit and GetOpenRecordSelect, and base code may depend on
        ' that alignment.
        Return FieldNames.ToArray()
    End Function
#End Region

#Region "Open Record"
    ' must match MyBase parameter
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' CType of Nothing or of 0 both yield 0, so either one is rejected here before any query
        ' is built.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, "Unable to open record where Id has not been specified.")
        End If


        Dim myFilterArguments As FilterArguments = New FilterArguments

        With myFilterArguments
            .ClearFilterParameters()
            .Id() = CType(value, Integer)
        End With

        ' All open routes end in OpenRecordByFilterArguments, so an override there affects opening
        ' by id and by code alike.
        Return Me.OpenRecordByFilterArguments(myFilterArguments)

    End Function

    ''' <summary>
    ''' Pass-through kept as the single override point for the open routes above.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        'Create Dataset holding data

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function


    ''' <summary>
    ''' Filters on an exact code match, with the default DeletedDate parameter that the
    ''' FilterArguments constructor adds still in place.
    ''' </summary>
    Public Function OpenRecordByPackagingMaterialSupplierCode(ByVal packagingMaterialSupplierCode As String) As IMethodResult

        Dim myFilterArguments As FilterArguments = New FilterArguments
        With myFilterArguments
            .ClearFilterParameters()
            .PackagingMaterialSupplierCode() = packagingMaterialSupplierCode
        End With

        Return Me.OpenRecordByFilterArguments(myFilterArguments)

    End Function

    ''' <summary>
    ''' Same code filter as OpenRecordByPackagingMaterialSupplierCode, but it only tests existence
    ''' and leaves mDataRow alone.
    ''' </summary>
    Public Function RecordExistsForPackagingMaterialSupplierCode(ByVal packagingMaterialSupplierCode As String) As Boolean

        Dim myFilterArguments As FilterArguments = New FilterArguments
        With myFilterArguments
            .ClearFilterParameters()
            .PackagingMaterialSupplierCode() = packagingMaterialSupplierCode
        End With

        Return Me.RecordExists(myFilterArguments)

    End Function

#End Region

#Region "Save Record"

    ''' <summary>
    ''' Delegates to the base parameterless save.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' you must also modify the 'CreateUpdateDbCommand' and 'CreateInsertDbCommand' functions and the SaveCheckedListData methods to use the correct plural business Object names
        ' you must also modify or check your business logic in ValidateRecord()



        'Set class Id with the new record.   We do not care if the Id returned by MyBase.Save is less than 1 as the AddNew function always sets the Id to 0.
        'If we are updating a record, the Id will be returned as greater than zero. There are however exceptions if for what ever reason the update of a record does not occur.

        Dim zalbeRexAction As IObjectEvents.zalbeRexAction

        ' Returned only by the local path below; it is either marked Successful at the end of the
        ' Try or replaced by an error result in the Catch.
        Dim saveRecordRslt As IMethodResult = New MethodResult

        'Note overriden save can be used if there are other activities which need
        'to be carried out to complete the Save operation. 
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.Add
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Remote and mobile clients hand the whole save to DalvaVanProvider. None of the local
        ' validation, concurrency or audit steps below run on that path.
        Select Case mSysArgs.ClientType
            ' On this path the provider performs the save and only the broadcast is done locally,
            ' using whatever ID the object holds afterwards.
            Case ISystemArguments.ClientTypeIndex.RemoteClientFat, ISystemArguments.ClientTypeIndex.MobileClientThin
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else
                ' Cleared at the start so that only a concurrency mismatch from this save sets it
                ' again.
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult)
                ' Field checks run first and the database checks append to the same list, so the
                ' caller receives every problem at once rather than only the first.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                ' Validation errors win over the no-change shortcut. An unchanged, valid record
                ' returns success without SQL, audit or broadcast.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                Try
                    ' The command is chosen by mbIsNew, so a cloned or new object inserts and a
                    ' loaded one updates the row identified by OldId.
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    ' The UPDATE matches on both id and rowversion. For example, if another user
                    ' saved the row after validation read it, the stored rowversion has changed,
                    ' zero rows are affected and the caller is told to reopen.
                    If rowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.SaveFailedConcurrencyMismatch)
                    End If

                    ' Only an insert needs the key copied back, because an update already has it.
                    If mbIsNew Then
                        ' We should have a new id in the ReturnId parameter - update it into mDataRow("PackagingMaterialSupplierId")
                        mDataRow("PackagingMaterialSupplierId") = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
                    End If

                    ' The literal is non-empty, so this step runs on every successful save and
                    ' keeps the held rowversion in step with the database for the next update.
                    If "ConcurTimeStamp".Length > 0 Then
                        ' and save the new concurTimeStamp 
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' Runs before AcceptChanges, while the DataRow still carries both its original
                    ' and its current values.
                    SaveRecordAudit(zalbeRexAction)

                    ' Commits the row's edits so the current values become its original values.
                    mDataRow.AcceptChanges()

                    ' deal with any RaiseEvents
                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, ID)
                    End If

                    ' The next UPDATE binds @WhereId to OldId, so this line points it at the id
                    ' that was just saved.
                    OldId = ID
                    mbIsNew = False
                    saveRecordRslt.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    saveRecordRslt = New MethodResult("Error Saving Packaging Material Supplier", ex)
                End Try

                Return saveRecordRslt

        End Select

    End Function

    ''' <summary>
    ''' Adds missing records for the checked ids and removes existing ones for the unchecked ids,
    ''' one id at a time, using this instance as a working record.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClientFat, ISystemArguments.ClientTypeIndex.MobileClientThin
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else
                Dim iParentId As Integer = parentId

                ' create any new records which are required
                Dim myFilterArguments As New FilterArguments
                With myFilterArguments
                    ' For each checked id with no existing record, AddNew resets mDataRow and the
                    ' record is saved without broadcasting. The first failed save returns its
                    ' result, and inserts already made stay in place.
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim idPrimary As Integer = CType(checkedValues(i), Integer)
                        .ClearFilterParameters()
                        .Id() = idPrimary
                        If Not RecordExists(myFilterArguments) Then
                            Me.AddNew()

                            Dim rslt As IMethodResult = SaveRecord(False)
                            If rslt.Result <> IMethodResult.MethodResultStatus.Successful Then Return rslt

                        End If
                    Next i

                    ' delete any records no longer required
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        ' Each unchecked id that still exists is deleted through the filter.
                        ' EnforceDelete is set to True and stays True on this instance after the
                        ' loop.
                        Dim idPrimary As Integer = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        .Id = idPrimary
                        If RecordExists(myFilterArguments) Then
                            EnforceDelete = True
                            Dim rslt As IMethodResult = DeleteRecordsByFilterArguments(myFilterArguments, False, True)

                            If rslt.Result <> IMethodResult.MethodResultStatus.Successful Then Return rslt
                        End If
                    Next i
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select


    End Function

    ''' <summary>
    ''' Pass-through to the base change tracking, which SaveRecord consults before building any SQL.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Branches on mbIsNew for the SQL text but passes bIsInsert on to the parameter builder;
    ''' SaveRecord always passes mbIsNew for both, which keeps the SQL and the parameter directions
    ''' in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' CreatedDateTime and the identity key are not in the column list, so the database supplies
    ''' the key, and the extra SELECT returns it along with the new rowversion.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim builder As New System.Text.StringBuilder

        builder.Append("INSERT INTO [dbo].[PackagingMaterialSupplier](")
        builder.Append("PackagingMaterialSupplierCode")
        builder.Append(", PackagingMaterialSupplierDescription")
        builder.Append(", DeletedDate")
        builder.Append(") VALUES(")
        builder.Append(" @PackagingMaterialSupplierCode")
        builder.Append(", @PackagingMaterialSupplierDescription")
        builder.Append(", @DeletedDate")
        ' SCOPE_IDENTITY() returns the identity created by this INSERT's scope, so the SELECT
        ' reads back the just-inserted row and fills both output parameters.
        builder.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialSupplier] WHERE PackagingMaterialSupplierId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(builder.ToString())
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet in the base class; the WHERE clause and the
    ''' read-back SELECT are specific to this table.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim builder As New System.Text.StringBuilder

        builder.Append("UPDATE [dbo].[PackagingMaterialSupplier] SET ")
        builder.Append(SaveRecordUpdateSQLGet)
        ' @ConcurTimeStamp is read as the old value in this WHERE clause and then overwritten by
        ' the following SELECT, which is why it is an InputOutput parameter on update.
        builder.Append(" WHERE PackagingMaterialSupplierId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' must have one space after semicolon
        builder.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialSupplier] WHERE PackagingMaterialSupplierId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(builder.ToString)

        ' Binding OldId instead of ID means the UPDATE still targets the loaded row even if ID was
        ' changed in memory.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' Adds the same three value parameters for both insert and update; only the rowversion
    ''' parameter's direction differs.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameters per primary key
        myDb.AddInParameter(myDbCommand, "PackagingMaterialSupplierCode", DbType.String, PackagingMaterialSupplierCode)

        myDb.AddInParameter(myDbCommand, "PackagingMaterialSupplierDescription", DbType.String, PackagingMaterialSupplierDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The cast requires the command to be a SqlCommand, so this save path works only with the
        ' SqlClient provider.
        Dim sqlParm As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert there is no rowversion yet, so the parameter only receives one. On update it
        ' carries the held value into the WHERE clause and returns the new one.
        If bIsInsert Then
            sqlParm.Direction = ParameterDirection.Output
        Else
            sqlParm.Direction = ParameterDirection.InputOutput
            sqlParm.Value = ConcurTimeStamp
        End If

        ' Filled by the SELECT in both commands: with SCOPE_IDENTITY() on insert and with @WhereId
        ' on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Checks only for empty values; length limits and uniqueness are not tested here, and
    ''' uniqueness is left to ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(PackagingMaterialSupplierCode) Then
            errors.Add(CType(New ValidateRecordResult("PackagingMaterialSupplierCode", "Code must be specified."), IValidateRecordResult))
        End If

        If String.IsNullOrEmpty(PackagingMaterialSupplierDescription) Then
            errors.Add(CType(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."), IValidateRecordResult))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Adds the database-backed errors, a duplicate code and a stale rowversion, to the list that
    ''' ValidateRecord started.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim myFilterArguments As New FilterArguments

        With myFilterArguments
            .ClearFilterParameters()
            ' Looks for another row with the same code but a different id. For example, saving
            ' code "AB12" under id 7 counts rows where the code is "AB12" and the id is not 7, so
            ' the record does not clash with itself. A new record has ID 0, so every existing row
            ' is compared.
            .PackagingMaterialSupplierCode("=") = PackagingMaterialSupplierCode
            .Id("<>") = ID
        End With
        If RecordCount(myFilterArguments) > 0 Then
            errors.Add(CType(New ValidateRecordResult("PackagingMaterialSupplierCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."), IValidateRecordResult))

        End If
        ' check concurrency
        If Not IsTimeStampCurrent() Then
            errors.Add(CType(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage), IValidateRecordResult))
        End If

    End Sub


    ''' <summary>
    ''' Builds a filter on OldId and the held rowversion and lets the base overload decide whether
    ''' that pair still matches a row.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is never empty, so the filter check below always runs.
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim myFilterArguments As New FilterArguments
        With myFilterArguments
            .ClearFilterParameters()
            ' OldId rather than ID is used, matching the row the UPDATE will target.
            .Id() = CType(OldId, Integer)
            .ConcurTimeStamp() = ConcurTimeStamp
        End With

        Return Me.IsTimeStampCurrent(myFilterArguments)
    End Function


#End Region

#Region "Delete Record"

    ''' <summary>
    ''' The local path opens the record, stops early if it is already deleted, checks dependents,
    ''' deletes child materials and then runs the delete command, returning the first failing
    ''' result.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals compares against a boxed Integer 0, so an Integer key of 0 is rejected before the
        ' client-type branch.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, "Unable to delete " & ClassNameAsWords & " & record where PackagingMaterialSupplierId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            ' The provider receives the current EnforceDelete flag and performs the whole check
            ' and delete on this path; only the broadcast is done locally.
            Case ISystemArguments.ClientTypeIndex.RemoteClientFat, ISystemArguments.ClientTypeIndex.MobileClientThin
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else
                Try
                    Dim myMethodResult As IMethodResult

                    ' Loads the record into this instance so that DeletedDate reflects the stored
                    ' row before the already-deleted test.
                    myMethodResult = Me.OpenRecord(value)

                    ' A DeletedDate earlier than the server date counts as already deleted and
                    ' returns success without repeating the work, unless EnforceDelete is set.
                    If myMethodResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        ' record has already been deleted.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If


                    If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return myMethodResult
                    End If

                    ' Warnings are ignored here, so only hard dependency errors, such as linked
                    ' receipts, stop the delete.
                    myMethodResult = DeleteRecordOK(value, True) ' check any other
                    If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return myMethodResult
                    End If

                    ' Child materials are removed before the parent's own delete command runs.
                    myMethodResult = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return myMethodResult
                    End If

                    ' Change flag with today's date....
                    Dim myFilterArguments As FilterArguments = New FilterArguments

                    With myFilterArguments
                        .ClearFilterParameters()
                        .Id() = CType(value, Integer)
                    End With


                    ' The delete command is built by the base class from the id filter and
                    ' disposed as soon as it has executed.
                    Using myDbCommand = Me.CreateDeleteDbCommand(myFilterArguments)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using


                    ' Updates only the in-memory flag; mDataRow keeps the DeletedDate it was
                    ' opened with.
                    RecordIsDeleted = True

                    DeleteRecordAudit()


                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch ex As Exception
                    ' A SqlException with this Number gets the foreign-key message. Every other
                    ' exception gets the generic delete message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Packaging Material Supplier' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select

    End Function

    ''' <summary>
    ''' Reports whether the supplier may be deleted. Locally this means no current receipts and no
    ''' current material links reference it; the provider decides for remote and mobile clients.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim Rslt As New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClientFat, ISystemArguments.ClientTypeIndex.MobileClientThin
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, Rslt.ErrorMessage, Rslt.WarningMessage, ignoreWarnings) Then
                    Rslt.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    Rslt.Result = IMethodResult.MethodResultStatus.InvalidArguments
                End If
                Return Rslt

            Case Else
                Dim myKeyName As String = ClassNameAsWords

                Dim myPackagingMaterialReceipt As New PackagingMaterialReceipt(mSysArgs, mDbTransaction)
                ' Counts dependents as of DateTime.Now. For example, three receipts add the line
                ' "... is currently assigned to 3 ... record(s), cannot delete" to the message.
                Dim iPackagingMaterialReceiptCount As Integer = myPackagingMaterialReceipt.RecordCountByPackagingMaterialSupplierId(CInt(value), DateTime.Now)
                If iPackagingMaterialReceiptCount > 0 Then
                    Rslt.ErrorMessage &= myKeyName & " is currently assigned to " & iPackagingMaterialReceiptCount & " " & myPackagingMaterialReceipt.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                Dim myPackagingMaterialToPackagingMaterialSupplier As New PackagingMaterialToPackagingMaterialSupplier(mSysArgs, mDbTransaction)
                Dim iPackagingMaterialToPackagingMaterialSupplierCount As Integer = myPackagingMaterialToPackagingMaterialSupplier.RecordCountByPackagingMaterialSupplierId(CInt(value), DateTime.Now)
                If iPackagingMaterialToPackagingMaterialSupplierCount > 0 Then
                    Rslt.ErrorMessage &= myKeyName & " is currently assigned to " & iPackagingMaterialToPackagingMaterialSupplierCount & " " & myPackagingMaterialToPackagingMaterialSupplier.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If


                ' Any dependency line returns the result that still carries the InvalidArguments
                ' status set when it was created.
                If Len(Rslt.ErrorMessage) > 0 Then
                    Return Rslt
                End If

                ' With ignoreWarnings set, a fresh success result is returned and any warning text
                ' is dropped.
                If ignoreWarnings Then
                    ' no more processing required
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(Rslt.WarningMessage) > 0 Then

                    Return Rslt
                End If

                Rslt.Result = IMethodResult.MethodResultStatus.Successful
                Return Rslt
        End Select

    End Function


    ''' <summary>
    ''' Passes a new instance built without the current transaction to the base bulk-delete routine.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New PackagingMaterialSupplier(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' Deletes through a filter that carries only the constructor's default DeletedDate parameter,
    ''' passing False for both flags.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim myFilterArguments As New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(myFilterArguments, False, False)
    End Function

    ''' <summary>
    ''' Deletes only the PackagingMaterial children here; receipts and link records are not deleted
    ''' but block the delete in DeleteRecordOK.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim myPackagingMaterial As New PackagingMaterial(mSysArgs, mDbTransaction)
            ' Propagated so that a forced parent delete also forces the child deletes.
            myPackagingMaterial.EnforceDelete = Me.EnforceDelete
            Dim myMethodResult As IMethodResult = myPackagingMaterial.DeleteRecordsByPackagingMaterialSupplierId(value, broadCastEvents, ignoreWarnings)
            If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return myMethodResult
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packaging Material Supplier", ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns a new filter, cleared of its parameters when EnforceDelete is set and left with its
    ''' constructor defaults otherwise.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filter As New FilterArguments

        If Me.EnforceDelete Then
            filter.ClearFilterParameters()

        End If
        Return filter
    End Function

#End Region

#Region "ReActivate Class"

    ''' <summary>
    ''' Works on a separate instance, so this object's mDataRow and flags are not touched; any
    ''' failure is raised as an ApplicationException.
    ''' </summary>
    Overrides Sub ReActivateRecord(ByVal value As Object)

        ' Ensures the record is not deleted

        If "DeletedDate".Length = 0 Then Exit Sub

        Dim myPackagingMaterialSupplier As New PackagingMaterialSupplier(mSysArgs, mDbTransaction)
        Dim myMethodResult As IMethodResult

        myMethodResult = myPackagingMaterialSupplier.OpenRecord(value)
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(myMethodResult.ErrorMessage)
        End If

        ' Adjust DeletedDate by a minute to counter for any rounding errors during retrieval.
        Dim deletedDateDAdjusted As Date = myPackagingMaterialSupplier.DeletedDate.AddMinutes(-1)
        ' SaveRecord runs the usual validation, so a failing rule surfaces here as an
        ' ApplicationException carrying the result's ErrorMessage, and no child is reactivated.
        myPackagingMaterialSupplier.DeletedDate = Constants.EmptyDateValue
        myMethodResult = myPackagingMaterialSupplier.SaveRecord()
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(myMethodResult.ErrorMessage)
        End If

        ' reactivate children as well
        ReActivateChildRecords(value, deletedDateDAdjusted)

    End Sub

    ''' <summary>
    ''' Passes the parent's adjusted deleted date to each child list method and reactivates every
    ''' record returned, one child type at a time. For example, a parent deleted at 10:30:15 passes
    ''' 10:29:15.
    ''' </summary>
    Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        Dim myPackagingMaterial As New PackagingMaterial(mSysArgs, mDbTransaction)
        Dim myPackagingMaterials As List(Of PackagingMaterial) = myPackagingMaterial.ListAsPackagingMaterialsByPackagingMaterialSupplierId(value, originalDeletedDate)
        For Each myChildObject As PackagingMaterial In myPackagingMaterials
            myChildObject.ReActivateRecord(myChildObject.ID)
        Next

        Dim myPackagingMaterialReceipt As New PackagingMaterialReceipt(mSysArgs, mDbTransaction)
        Dim myPackagingMaterialReceipts As List(Of PackagingMaterialReceipt) = myPackagingMaterialReceipt.ListAsPackagingMaterialReceiptsByPackagingMaterialSupplierId(value, originalDeletedDate)
        For Each myChildObject As PackagingMaterialReceipt In myPackagingMaterialReceipts
            myChildObject.ReActivateRecord(myChildObject.ID)
        Next

        Dim myPackagingMaterialToPackagingMaterialSupplier As New PackagingMaterialToPackagingMaterialSupplier(mSysArgs, mDbTransaction)
        Dim myPackagingMaterialToPackagingMaterialSuppliers As List(Of PackagingMaterialToPackagingMaterialSupplier) = myPackagingMaterialToPackagingMaterialSupplier.ListAsPackagingMaterialToPackagingMaterialSuppliersByPackagingMaterialSupplierId(value, originalDeletedDate)
        For Each myChildObject As PackagingMaterialToPackagingMaterialSupplier In myPackagingMaterialToPackagingMaterialSuppliers
            myChildObject.ReActivateRecord(myChildObject.ID)
        Next

    End Sub

#End Region

#Region "List"

    ' REQUIRED FOR INTERNAL USE
    Function PackagingMaterialSuppliers() As IQueryable(Of PackagingMaterialSupplier)
        ' Runs with a new FilterArguments, which carries only the default DeletedDate parameter
        ' from its constructor.
        Return PackagingMaterialSuppliers(New FilterArguments)
    End Function

    ''' <summary>
    ''' Executes the query at once and wraps one fully loaded object per row. AsQueryable over an
    ''' array means later LINQ operators run in memory, not in SQL.
    ''' </summary>
    Private Function PackagingMaterialSuppliers(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackagingMaterialSupplier)

        Dim ret As List(Of PackagingMaterialSupplier) = New List(Of PackagingMaterialSupplier)

        'This sql must match column order for loading data reader
        Dim mySQLSelect As String = "SELECT  PackagingMaterialSupplierId, " _
                & "PackagingMaterialSupplierCode, " _
                & "PackagingMaterialSupplierDescription, " _
                & "DeletedDate, " _
                & "CreatedDateTime, " _
                & "ConcurTimeStamp " _
            & "FROM [dbo].[PackagingMaterialSupplier]"

        Dim SQLOrderBy As String = String.Empty
        Dim dt As DataTable
        ' The empty order string leaves row order to the database.
        Using myDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySQLSelect, SQLOrderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each row As DataRow In dt.Rows


            Dim obj As New PackagingMaterialSupplier(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            ret.Add(obj)

        Next


        ' The list is copied to an array before being wrapped, so the result reflects the database
        ' at call time.
        Return ret.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments, so only the constructor's default DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    ''' Remote and mobile clients get the provider's table; the local path supports only an empty
    ''' OptionalStringArgument and throws otherwise.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable ' Shared 

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClientFat, ISystemArguments.ClientTypeIndex.MobileClientThin
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim selectFields As String
                Dim mySQLSelect As String
                Dim SQLOrderBy As String
                Dim postWhereFilter As String

                ' The empty-string case is the only query variant; it selects LIST_SQL ordered by
                ' description.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        mySQLSelect = LIST_SQL
                        SQLOrderBy = LIST_SQL_ORDER_BY
                        selectFields = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' CreateWhereFromArrayList turns the filter's parameters into the extra WHERE text
                ' passed to CreateCommand.
                postWhereFilter = CreateWhereFromArrayList(filterArgs)

                Dim dt As DataTable
                Using myDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySQLSelect, postWhereFilter, SQLOrderBy, selectFields)
                    dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
                Return dt

        End Select

    End Function

    ''' <summary>
    ''' Uses a new FilterArguments, so only the constructor's default DeletedDate parameter applies.
    ''' </summary>
    Public Overloads Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Produces ID, Code and Description columns sorted by code and then by description, for
    ''' binding to combo controls; this method has no client-type branch.
    ''' </summary>
    Public Overloads Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim mySQLSelect As String
        Dim SQLOrderBy As String
        Dim selectFields As String
        Dim postWhereFilter As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                selectFields = ""
                SQLOrderBy = ""
                mySQLSelect = "SELECT  [dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierId As [ID], " _
                            & "[dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierCode AS [Code], " _
                            & "[dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierDescription AS [Description] " _
                        & "FROM [dbo].[PackagingMaterialSupplier]"

                ' Replaces the empty order set just above, so the combo list is always sorted by
                ' code first.
                SQLOrderBy = " ORDER BY [dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierCode ASC, [dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        postWhereFilter = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, mySQLSelect, postWhereFilter, SQLOrderBy, selectFields)

    End Function

    ''' <summary>
    ''' Tests only the code column for duplicates within the given table, after GetMappedFieldNames
    ''' has translated it.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim uniquekeyFields As String() = {"PackagingMaterialSupplierCode"}

        uniquekeyFields = GetMappedFieldNames(uniquekeyFields)
        Return IsRecordUniqueInDataTable(datTable, row, uniquekeyFields)

    End Function

    ''' <summary>
    ''' An empty order string leaves sorting to the base FetchList.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty

        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' A missing filter is replaced here, so callers may pass Nothing.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments


        Dim selectFields As String
        Dim fromTables As String
        Dim postWhereFilter As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                selectFields = "SELECT " _
                                    & "[dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierId AS [ID], [dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierCode AS [Code], [dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierDescription AS [Description], [dbo].[PackagingMaterialSupplier].DeletedDate AS [Deleted Date], [dbo].[PackagingMaterialSupplier].ConcurTimeStamp AS [Concur Time Stamp] " _
                                & "FROM [dbo].[PackagingMaterialSupplier] "
                fromTables = ""

                If filterArgs Is Nothing Then filterArgs = New FilterArguments
                ' Adds an id greater than -1 condition to the caller's filter object itself; that
                ' change persists in the caller's FilterArguments after the call.
                CType(filterArgs, FilterArguments).Id(">") = -1

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        postWhereFilter = CreateWhereFromArrayList(filterArgs)

        ' fromTables is empty because selectFields already carries its FROM clause.
        Return FetchList(filterArgs, selectFields, postWhereFilter, orderBySql, fromTables)


    End Function


    ''' <summary>
    ''' Only the provider path returns data; locally no fetch name is recognised and every call
    ''' throws a SystemException naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClientFat, ISystemArguments.ClientTypeIndex.MobileClientThin
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                End Select

        End Select


    End Function

    ''' <summary>
    ''' No method names are handled locally, so every call on that path returns False with errmsg
    ''' describing the unsupported name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.RemoteClientFat, ISystemArguments.ClientTypeIndex.MobileClientThin
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

        Case Else
            Select Case methodName
                Case Else
                    errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                    Return False
            End Select
        End Select

    End Function

    '*******************************************************************************************************
    ' The following code is for thick/remote clients to perform data operations on the server
    '*******************************************************************************************************
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal DsData As DataSet, ByRef errMsg As String) As Boolean

        ' As with the string overload, the local path recognises no fetch name and returns False
        ' with errMsg set.
        Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.RemoteClientFat, ISystemArguments.ClientTypeIndex.MobileClientThin
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, DsData, errMsg)

        Case Else
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select

        End Select


    End Function

#End Region

#Region "List Object(s)"

    ''' <summary>
    ''' DirectCast(Nothing, IFilterArguments) selects the private overload and passes Nothing as the
    ''' filter.
    ''' </summary>
    Public Function ListAsPackagingMaterialSuppliers() As List(Of PackagingMaterialSupplier)

        Return ListAsPackagingMaterialSuppliers(DirectCast(Nothing, IFilterArguments))

    End Function

    ''' <summary>
    ''' Same query and per-row loading as PackagingMaterialSuppliers, but it returns the List itself
    ''' instead of a queryable array.
    ''' </summary>
    Private Function ListAsPackagingMaterialSuppliers(ByVal filterArgs As IFilterArguments) As List(Of PackagingMaterialSupplier)

        Dim ret As New List(Of PackagingMaterialSupplier)

        'This sql must match column order for loading data reader
        Dim mySQLSelect As String = "SELECT  PackagingMaterialSupplierId, " _
                & "PackagingMaterialSupplierCode, " _
                & "PackagingMaterialSupplierDescription, " _
                & "DeletedDate, " _
                & "CreatedDateTime, " _
                & "ConcurTimeStamp " _
            & "FROM [dbo].[PackagingMaterialSupplier]"

        Dim SQLOrderBy As String = String.Empty
        Dim dt As DataTable
        Using myDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySQLSelect, SQLOrderBy)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using


        For Each row As DataRow In dt.Rows


            Dim obj As New PackagingMaterialSupplier(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            ret.Add(obj)

        Next


        Return ret

    End Function

#End Region


#Region "List By Specific Items"

    ''' <summary>
    ''' Filters on DeletedDate greater than or equal to the value. For example, passing a given day
    ''' keeps rows whose DeletedDate falls on or after it.
    ''' </summary>
    Public Function PackagingMaterialSuppliersByDeletedDate(value As Date) As IQueryable(Of PackagingMaterialSupplier)
        ' required for nested parent business methods
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = value
        Return PackagingMaterialSuppliers(myFilterArguments)
    End Function

    ''' <summary>
    ''' Same DeletedDate filter as PackagingMaterialSuppliersByDeletedDate, returned through
    ''' ListAsDataTable, so the client-type branch applies.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        ' required for nested business parent method objects
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = value
        Return ListAsDataTable(myFilterArguments)
    End Function

    ''' <summary>
    ''' Same DeletedDate filter, returned as a List of loaded objects.
    ''' </summary>
    Public Function ListAsPackagingMaterialSuppliersByDeletedDate(value As Date) As List(Of PackagingMaterialSupplier)
        ' required for nested parent business methods
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = value
        Return ListAsPackagingMaterialSuppliers(myFilterArguments)

    End Function

    ''' <summary>
    ''' With one argument, VB resolves calls to this overload rather than the one with the optional
    ''' includeNA parameter.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        ' required for nested parent business methods
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = value
        Return FetchListForComboControl(myFilterArguments)
    End Function

    ''' <summary>
    ''' Counts the rows matched by the same DeletedDate filter through the base RecordCount.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim myFilterArguments As New FilterArguments
        myFilterArguments.DeletedDate(">=") = value
        Return RecordCount(myFilterArguments)
    End Function

#End Region

#End Region

#Region "Object Specifics"

    ''' <summary>
    ''' Each constructor forwards to the matching base constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets the wording used in messages and marks this class as soft-deleting through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#Region "GetOpenRecordSelect"
    ' Must be public overrides
    Public Overrides Function GetOpenRecordSelect() As String
        ' Column order matches mDataTableInit, FieldNames.ToArray and FieldNames.OpenRecordSelect.
        Return "SELECT  PackagingMaterialSupplierId, " _
                & "PackagingMaterialSupplierCode, " _
                & "PackagingMaterialSupplierDescription, " _
                & "DeletedDate, " _
                & "CreatedDateTime, " _
                & "ConcurTimeStamp " _
            & "FROM [dbo].[PackagingMaterialSupplier]"
    End Function
#End Region

    ''' <summary>
    ''' Converts the row to and from a dictionary, which lets the record be moved as plain data.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get

        Set(value As Dictionary(Of Object, Object))
            ' Creates the row first if none exists yet, so a freshly constructed object can
            ' receive data.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' A key of 0 marks the record as new, so the next save inserts it. RecordIsDeleted is
            ' recomputed from DeletedDate in the same way as the DeletedDate setter.
            mbIsNew = (CInt(mDataRow("PackagingMaterialSupplierId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#Region "mDataTable Initialisation"

    ''' <summary>
    ''' Defaults make a new row valid to read: id 0, empty strings, DeletedDate equal to
    ''' EmptyDateValue and no rowversion.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable
        With mDataTable
            .Columns.Add(New DataColumn("PackagingMaterialSupplierId", GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn("PackagingMaterialSupplierCode", GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(PackagingMaterialSupplier.DISPLAY_FIELDNAME, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            ' No default here, so CreatedDateTime stays DBNull until AddNew or a load fills it.
            .Columns.Add(New DataColumn("CreatedDateTime", GetType(Date)))
            .Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
        End With

    End Sub


#End Region


#End Region

#Region "Object Specifics"
    ''' <summary>
    ''' When includeNA is False, the id greater than 0 condition drops any row keyed 0 from the
    ''' combo list, in addition to the DeletedDate filter.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date, Optional ByVal includeNA As Boolean = True) As DataTable
        ' required for nested parent business methods
        Dim myFilterArguments As New FilterArguments
        With myFilterArguments
            If Not includeNA Then .Id(">") = 0
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(myFilterArguments)

    End Function

#End Region


#Region "Object Specifics"

    ''' <summary>
    ''' Returns link rows joined to their suppliers, keeping only links whose own DeletedDate is
    ''' later than the server time; the supplier's DeletedDate is not filtered.
    ''' </summary>
    Public Function ListAsPackagingMaterialSuppliersData() As DataTable
        ' if you amend this definition, run the command below to update this text in the stored procedure FetchData_SWSys_GetReportDefinition_sql
        ' exec spSWSys_ReportList_Data_sql ' exec spSWSys_ReportList_Data_sql
        Dim mySQLSelect As String = "SELECT        
                                        PackagingMaterialToPackagingMaterialSupplier.PackagingMaterialToPackagingMaterialSupplierId, PackagingMaterialToPackagingMaterialSupplier.PackagingMaterialId, PackagingMaterialSupplier.PackagingMaterialSupplierId, 
                                        PackagingMaterialSupplier.PackagingMaterialSupplierCode, PackagingMaterialSupplier.PackagingMaterialSupplierDescription
                                    FROM           
                                       PackagingMaterialToPackagingMaterialSupplier INNER JOIN
                                       PackagingMaterialSupplier ON PackagingMaterialToPackagingMaterialSupplier.PackagingMaterialSupplierId = PackagingMaterialSupplier.PackagingMaterialSupplierId
                                    WHERE        
                                        (PackagingMaterialToPackagingMaterialSupplier.DeletedDate > GETDATE())"

        ' Returning inside Using still disposes the command once ExecuteDataTable has produced the
        ' table.
        Using myDbCommand = CreateCommand(mDb, mDbTransaction, mySQLSelect)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function

#End Region

#Region "Business Logic"


#End Region

    ''' <summary>
    ''' Each property records a column, a DbType, a value and an optional comparison operator with
    ''' the base filter, which later builds the WHERE clause.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The operator defaults to "=". For example, .Id("&lt;&gt;") = 7 adds an id-not-equal-to-7
        ''' condition, as ValidateRecordUsingDatabase does. The getter returns 0 when no id filter
        ''' has been set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer ' Id
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialSupplierId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PackagingMaterialSupplierId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialSupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackagingMaterialSupplierCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackagingMaterialSupplierCode", DbType.String, Value, arithOperator)
            End Set
        End Property


        Public Property PackagingMaterialSupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Used with "&gt;=" by the ByDeletedDate methods; the getter yields Date's default value
        ''' when nothing has been set.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date ' DeletedDate
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base SetDateRange in a single call.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Same shape as DeletedDate, for the CreatedDateTime column.
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date ' CreatedDateTime
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on CreatedDateTime through the base SetDateRange.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Set by IsTimeStampCurrent together with Id to test whether the held rowversion is still
        ''' the stored one.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every new filter registers DeletedDate with the base class as its default deleted-date
        ''' parameter, so each query built from a fresh filter carries it.
        ''' </summary>
        Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>
    ''' Column name constants; Id and PackagingMaterialSupplierId name the same column.
    ''' </summary>
    Public Class FieldNames
        ' Instantiate this class to retrieving field name specific values
        Public Const Id As String = "PackagingMaterialSupplierId"
        Public Const PackagingMaterialSupplierId As String = "PackagingMaterialSupplierId"
        Public Const PackagingMaterialSupplierCode As String = "PackagingMaterialSupplierCode"
        Public Const PackagingMaterialSupplierDescription As String = "PackagingMaterialSupplierDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  PackagingMaterialSupplierId, " _
                            & "PackagingMaterialSupplierCode, " _
                            & "PackagingMaterialSupplierDescription, " _
                            & "DeletedDate, " _
                            & "CreatedDateTime, " _
                            & "ConcurTimeStamp " _
                        & "FROM [dbo].[PackagingMaterialSupplier]"

        ''' <summary>
        ''' Order matches the mDataTableInit columns and the SELECT lists, and InitDataRow and
        ''' GetFieldNames both use this array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {"PackagingMaterialSupplierId", PackagingMaterialSupplierCode, PackagingMaterialSupplierDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

End Class
