' Maps one row of the InwardsReceiptPackagaingMaterialSummary table (a quantity of one packaging
' material against one inwards receipt) onto a business object backed by a single DataRow,
' mDataRow. Typed properties read and write that row, and navigation properties lazily load the
' linked receipt and material. For system and service clients, saves, deletes and lists go to
' DalvaVanProvider; for other clients they are built here as parameterised SQL, with
' ConcurTimeStamp and OldId giving optimistic concurrency. The nested FilterArguments builds the
' filters that every open, exists, delete, list and count method passes to the base class.
Option Explicit On

Imports System.Data.Common
Imports System.Text
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Imports System.Data.SqlClient

''' <summary>
''' Business object for one packaging-material line of an inwards receipt. All field values live in
''' mDataRow, whose columns are defined in mDataTableInit.
''' </summary>
<System.Runtime.Serialization.DataContract()>
Public Class InwardsReceiptPackagaingMaterialSummary
    Inherits Torvovia.Core.BaseBusinessClass


    ''' <summary>
    ''' Also used as the literal column name for InwardsReceiptId in the insert SQL, parameters,
    ''' filters and data table, so changing it changes the SQL as well as the display field.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "InwardsReceiptId"

    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, and so appears in error messages such as the one
    ''' thrown by the navigation properties.
    ''' </summary>
    Public Const ClassNameToText As String = "Inwards Receipt Packagaing Material Summary"

    Public Const TABLE_NAME As String = "[dbo].[InwardsReceiptPackagaingMaterialSummary]"

    ''' <summary>
    ''' Cached receipt object behind the InwardsReceipt property. It is reused across reads and
    ''' reopened whenever InwardsReceiptId changes.
    ''' </summary>
    Private _inwardsReceipt As InwardsReceipt

    ''' <summary>
    ''' Cached material object behind the PackagingMaterial property, managed the same way as
    ''' _inwardsReceipt.
    ''' </summary>
    Private _packagingMaterial As PackagingMaterial

    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added as a validation error by ValidateRecordUsingDatabase when the stored timestamp no
    ''' longer matches the one this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Default select for ListAsDataTable. The WHERE clause from the filter is placed between this
    ''' and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT InwardsReceiptPackagaingMaterialSummaryId, InwardsReceiptId As [Inwards Receipt] FROM [dbo].[InwardsReceiptPackagaingMaterialSummary]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InwardsReceiptId"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. For example, a
    ''' member named "ID" maps to InwardsReceiptPackagaingMaterialSummaryId. Any name not listed
    ''' falls through to NotSupportedException, so a new filterable property needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "InwardsReceiptPackagaingMaterialSummaryId"
            Case "InwardsReceiptId" : Return DISPLAY_FIELDNAME
            Case "PackagingMaterialId" : Return "PackagingMaterialId"
            Case "Quantity" : Return "Quantity"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
        End Select
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function


    ''' <summary>
    ''' Override the default property change.
    ''' </summary>
    ''' <value>
    ''' Default code setting for rbGenericUIEnabled is True. 
    ''' Code is not generated if GenericUIEnabled=True.
    ''' </value>
    ''' <remarks>
    ''' Set to False to prevent this class automatically appearing in generic datagrid forms. 
    ''' </remarks>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Uniquely identifies this oBject. In this case ID, MyClass.InwardsReceiptPackagaingMaterialSummaryId & DisplayField
    ''' is concatenated to uniquely identify object. This coulee be the primary key
    ''' or a unique description of the object typically used as a display field.
    ''' In most cases it is just the primary key value.
    ''' </summary>
    ''' <value>ID & MyClass.InwardsReceiptPackagaingMaterialSummaryId or DisplayField</value>
    ''' <remarks>Dont spend to much time trying toi use oBject id in a string description.
    ''' This was only put together for use with alerts but may not be used.</remarks>
    Public Overrides Function ToString() As String
        ' Delegates to UniqueDescription, so an object whose InwardsReceiptId is 42 prints as
        ' "42".
        Return UniqueDescription
    End Function
 
    ''' <summary>
    ''' Builds the description from InwardsReceiptId alone, so several rows for the same receipt
    ''' share one description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            'Get this Object's PrimaryLabelFieldValue
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.InwardsReceiptId.ToString)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' No find member is configured for this class; the empty string is passed back to the base
    ''' class as is.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "InwardsReceiptPackagaingMaterialSummaryId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "InwardsReceiptPackagaingMaterialSummaryId"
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

    ''' <summary>
    ''' Primary key accessor. A DBNull key is reported as 0, which the rest of the class treats as
    ''' "not yet saved" (see OpenRecord, Clone and the RecordData setter).
    ''' </summary>
    Public Overrides Property [ID]() As Object
        Get
            If IsDBNull(mDataRow("InwardsReceiptPackagaingMaterialSummaryId")) = True Then
                Return 0
            Else
                Return mDataRow("InwardsReceiptPackagaingMaterialSummaryId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so the getter will then report 0.
            If IsNothing(Value) OrElse IsDBNull(Value) Then
                mDataRow("InwardsReceiptPackagaingMaterialSummaryId") = System.DBNull.Value
            Else
                mDataRow("InwardsReceiptPackagaingMaterialSummaryId") = Value
            End If
        End Set
    End Property

    <DisplayName("Inwards Receipt")> _
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <Required(ErrorMessage:="Inwards Receipt is required")> _
    <UIHint("DDLInwardsReceipts")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property InwardsReceiptId() As Integer
        Get
            ' CInt on the raw column. A new row holds the column default of -1 (see
            ' mDataTableInit) until a receipt is assigned.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
 
    ''' <summary>
    ''' Returns the linked receipt and opens it only when its ID differs from InwardsReceiptId. For
    ''' example, with InwardsReceiptId 42 and a cached receipt whose ID is 0, OpenRecord(42) is
    ''' called. Repeat reads with the same id reuse the cached object and do not query again.
    ''' </summary>
    Public ReadOnly Property InwardsReceipt() As InwardsReceipt
        Get
            ' First access creates the receipt on this object's system arguments and transaction,
            ' so it reads inside the same transaction.
            If _inwardsReceipt Is Nothing Then
                _inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
                _inwardsReceipt.AddNew()
            End If
            With _inwardsReceipt
                If CInt(.ID) <> InwardsReceiptId Then
                    ' -1 is the data table's default for an unassigned receipt, so a blank receipt
                    ' is given instead of a database lookup.
                    If InwardsReceiptId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(InwardsReceiptId)
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            ' The cache is cleared before throwing so the next read starts from a
                            ' fresh object rather than a half-opened one.
                            _inwardsReceipt = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inwardsReceipt
        End Get
    End Property
 

    <DisplayName("Packaging Material")> _
    <RadPropertyKey(TABLE_NAME, "PackagingMaterialId")> _
    <Required(ErrorMessage:="Packaging Material is required")> _
    <UIHint("DDLPackagingMaterials")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property PackagingMaterialId() As Integer
        Get
            Return CInt(mDataRow("PackagingMaterialId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PackagingMaterialId") = Value
        End Set
    End Property
 
    ''' <summary>
    ''' Lazy loader for the linked material. It follows the same rules as InwardsReceipt: -1 yields
    ''' a blank object, a changed id triggers OpenRecord, and a failed open clears the cache and
    ''' throws ApplicationException.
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
                        Dim result As IMethodResult = .OpenRecord(PackagingMaterialId)
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            _packagingMaterial = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingMaterial
        End Get
    End Property
 

    <DisplayName("Quantity")> _
    <RadPropertyKey(TABLE_NAME, "Quantity")> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Quantity is required")> _
    Public Property Quantity() As Decimal
        Get
            ' CDec on the raw column. New rows default to 0, which ValidateRecord rejects.
            Return CDec(mDataRow("Quantity"))
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Quantity") = Value
        End Set
    End Property
 

    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            If Value = CDate(Nothing) Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A row that never went through AddNew has DBNull here (the column has no default),
            ' and that is returned as Nothing, which is Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) = True Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property
 
    ''' <summary>
    ''' Row version used for optimistic concurrency. It is read back from the database after every
    ''' insert and update, and sent as the match condition on the next update.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Replaces mDataRow with a fresh row carrying the column defaults, so any earlier unsaved
    ''' values are dropped. OldId 0 and mbIsNew make the next SaveRecord insert.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is set locally from the client clock.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but resets the key and OldId to 0 and flags the object as new, so
    ''' the next save inserts a copy. The copied ConcurTimeStamp is ignored because the insert uses
    ''' it as an output parameter only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("InwardsReceiptPackagaingMaterialSummaryId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks by primary key. DBNull short-circuits to False without a query, and other values are
    ''' converted with CInt before building the ID filter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) = True Then
            Return False
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID("=") = CInt(value)
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Takes a blank row from a new instance's data table to serve as the defaults template, then
    ''' lets the base overload fill dataRow using the FieldNames column list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim initRow As System.Data.DataRow
        Dim dat As New InwardsReceiptPackagaingMaterialSummary(mSysArgs, mDbTransaction)
        initRow = dat.mDataTable.NewRow
        InitDataRow(dataRow, initRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt turns Nothing into 0, so both 0 and Nothing are refused with a Failed result instead of
    ''' querying. Any other id becomes a primary key filter for OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID("=") = CInt(value)
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Returns OK, a list of validation errors, Concurrency when the update matched no row, or an
    ''' error result built from a caught exception. The Create/Update action chosen here is reused
    ''' for the audit record and the broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult
        Dim softAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            softAction = IObjectEvents.zalbeRexAction.Create
        Else
            softAction = IObjectEvents.zalbeRexAction.Update
        End If
        Dim bOK As Boolean

        Dim errors As List(Of IValidateRecordResult)
        ' System and service clients hand the save to DalvaVanProvider. The validation, HasChanges
        ' test and timestamp check below run only for other client types.
        Select Case mSysArgs.ClientType
            ' This branch skips local validation, the change test and the timestamp check.
            ' DalvaVanProvider reports failure through the error message passed to it by
            ' reference.
            Case ISystemArguments.ClientTypeIndex.CT_SYSTEM, ISystemArguments.ClientTypeIndex.CT_SERVICE
                Dim ret As New MethodResult
                bOK = mSysArgs.DalvaVanProvider.SaveRecordData(Me, ret.ErrorMessage)
                If bOK = True Then
                    If broadCastEvents = True Then Broadcast(softAction, Me.ID)
                    ret.Result = IMethodResult.MethodResultStatus.OK
                Else
                    ret.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                result = ret
            Case Else
                ' Cleared up front so only a concurrency miss in this call leaves it set for the
                ' caller.
                ReOpenRequired = False
                errors = Me.ValidateRecord
                ' The database timestamp check runs before the HasChanges test, so a stale object
                ' is reported even when nothing was edited.
                Me.ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    result = New MethodResult(errors)
                    Return result
                End If

                ' An unchanged record returns OK without touching the database, auditing or
                ' broadcasting.
                If Me.HasChanges = False Then
                    'no changes so get outta ere.
                    result = New MethodResult(IMethodResult.MethodResultStatus.OK)
                    Return result
                End If

                Try

                    Dim dbCommand As DbCommand
                    ' Passes mbIsNew both as the insert/update choice and as bIsInsert, so the
                    ' command text and the timestamp parameter direction stay consistent.
                    dbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)


                    Dim lRowsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)

                    ' Zero rows affected on update means the key and timestamp pair no longer
                    ' matched, so another save got there first. Exit Select jumps to the final
                    ' Return with the Concurrency result, skipping the id and timestamp read-back,
                    ' audit and AcceptChanges.
                    If lRowsAffected = 0 Then
                        ReOpenRequired = True
                        result = New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
                        Exit Select
                    End If


                    If mbIsNew = True Then
                        ' On insert the server-assigned identity comes back through the ReturnId
                        ' output parameter and becomes this object's key.
                        mDataRow("InwardsReceiptPackagaingMaterialSummaryId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    End If

                    If "ConcurTimeStamp".Length > 0 Then
                        ' Stores the row version the server produced, so the next update's WHERE
                        ' condition matches the row as it is now.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    End If


                    SaveRecordAudit(softAction)

                    ' Runs after the audit so SaveRecordAudit still sees the row's pending
                    ' changes; after this, HasChanges in the base class starts from the saved
                    ' state.
                    mDataRow.AcceptChanges()

                    If broadCastEvents = True Then Broadcast(softAction, Me.ID)
                    ' OldId now holds the saved key, which CreateUpdateDbCommand and
                    ' IsTimeStampCurrent use to locate the row on the next save.
                    OldId = Me.ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.OK
                Catch ex As Exception
                    result = New MethodResult("Error Saving Inwards Receipt Packagaing Material Summary", ex)
                End Try
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Keeps the set of materials linked to one receipt in step with a checked list. For example,
    ''' parentId 7 with checked {3,5} and unchecked {9} inserts rows (7,3) and (7,5) when missing
    ''' and deletes (7,9) when present. The first failing save or delete is returned at once, and
    ''' earlier changes are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CT_SYSTEM, ISystemArguments.ClientTypeIndex.CT_SERVICE
                Dim result As New MethodResult
                Dim ret As Boolean
                ret = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage)
                If ret = True Then
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return result
        End Select

        Dim keyIdResult As IMethodResult

        ' parentId is taken as the InwardsReceiptId for every row; checked and unchecked values
        ' are PackagingMaterialIds.
        Dim keyId As Integer = CInt(parentId)

        Dim filterArgs As New FilterArguments

        With filterArgs

            'iterate thru the checked values array and save. If savevalue= False RET result
            For Each value As Integer In checkedValues

                ' One FilterArguments object is reused, so its parameters are cleared before each
                ' value's receipt and material pair is set.
                .ClearFilterParameters()
                .InwardsReceiptId("=") = keyId
                .PackagingMaterialId("=") = value
                If RecordExists(filterArgs) = False Then
                    ' This object itself is reused for each insert: AddNew discards the previous
                    ' row, and only the two ids are set, leaving Quantity at its default.
                    Me.AddNew()
                    Me.InwardsReceiptId = keyId
                    Me.PackagingMaterialId = value
                    ' Saved without broadcasting, so no per-row events are raised for list
                    ' changes.
                    keyIdResult = SaveRecord(False)
                    If keyIdResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return keyIdResult
                    End If
                End If
            Next

            'iterate thru the unchecked values array and delete records where possible.
            For Each value As Integer In unCheckedValues
                .ClearFilterParameters()
                .InwardsReceiptId("=") = keyId
                .PackagingMaterialId("=") = value
                If RecordExists(filterArgs) = True Then
                    ' Makes the delete bypass the soft-delete rules. EnforceDelete is left set to
                    ' True on this object after the method returns.
                    Me.EnforceDelete = True
                    keyIdResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If keyIdResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return keyIdResult
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Function

    ''' <summary>
    ''' mark my Boolean
    ''' </summary>
    ''' <value>Indicates that changes have taken place</value>
    ''' <remarks>Prevents unnecessary modification</remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Chooses insert or update from mbIsNew, not from bIsInsert; bIsInsert only decides the
    ''' timestamp parameter direction in SaveRecordDbCommandCreateAddParameters.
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
        Dim dbCommand As DbCommand

        Dim sb As New System.Text.StringBuilder

        sb.Append("INSERT INTO [dbo].[InwardsReceiptPackagaingMaterialSummary](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", PackagingMaterialId")
        sb.Append(", Quantity")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @InwardsReceiptId")
        sb.Append(", @PackagingMaterialId")
        sb.Append(", @Quantity")
        sb.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity made by this insert in this scope, and the same
        ' statement batch reads the server-generated ConcurTimeStamp of that new row into the
        ' output parameter.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsReceiptPackagaingMaterialSummary] WHERE InwardsReceiptPackagaingMaterialSummaryId= SCOPE_IDENTITY()")

        dbCommand = myDb.GetSqlStringCommand(sb.ToString)

        Return dbCommand
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim dbCommand As DbCommand

        Dim sb As New System.Text.StringBuilder

        sb.Append("UPDATE [dbo].[InwardsReceiptPackagaingMaterialSummary] SET ")

        ' The SET list comes from SaveRecordUpdateSQLGet in the base class; its parameter names
        ' must match those added in SaveRecordDbCommandCreateAddParameters.
        sb.Append(SaveRecordUpdateSQLGet)

        ' The row is matched on both OldId and the timestamp the object was loaded with, so a row
        ' changed elsewhere since loading is not updated and the call affects zero rows.
        sb.Append(" WHERE InwardsReceiptPackagaingMaterialSummaryId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads back the row version (new after a successful update) through the InputOutput
        ' ConcurTimeStamp parameter, and echoes the id into ReturnId.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardsReceiptPackagaingMaterialSummary] WHERE InwardsReceiptPackagaingMaterialSummaryId=@WhereId")
        dbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' WhereId is OldId, the key the row had when opened or last saved, not the current ID
        ' value.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
        Return dbCommand
    End Function

    ''' <summary>
    ''' Adds the four data parameters used by both commands plus the timestamp and ReturnId. The
    ''' cast to SqlCommand means the command must come from a SQL Server provider.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.InwardsReceiptId)
        myDb.AddInParameter(myDbCommand, "PackagingMaterialId", DbType.Int32, Me.PackagingMaterialId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Me.Quantity)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        Dim parameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior timestamp, so the parameter only carries the new value back; an
        ' update sends the current stamp for the WHERE match and receives the new one.
        If bIsInsert Then
            parameter.Direction = ParameterDirection.Output
        Else
            parameter.Direction = ParameterDirection.InputOutput
            parameter.Value = Me.ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
 
        ' Nothing for an Integer or Decimal compares as zero, so these checks reject values of 0.
        If Me.InwardsReceiptId = Nothing Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Inwards Receipt must be specified."))
        End If
 
        If Me.PackagingMaterialId = Nothing Then
            errors.Add(New ValidateRecordResult("PackagingMaterialId", "Packaging Material must be specified."))
        End If
 
        If Me.Quantity = Nothing Then
            errors.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Overridable hook run by SaveRecord after ValidateRecord and before the change test. Errors
    ''' are appended to the list passed in rather than returned.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Compares the stored row against OldId and this object's ConcurTimeStamp; the query itself is
    ''' run by the base overload taking filter arguments.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        'This test should be performed inside a database storeproc so multiple connections dont exist.
        'However Sql Sever Express has limitations.
        'This function will suffice until a more effective solution is required.
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ID("=") = OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' System and service clients hand the whole delete to DalvaVanProvider. For other clients the
    ''' record is opened, checked by DeleteRecordOK, has its children removed and is then deleted by
    ''' id, audited and broadcast. A boxed 0 id is refused before anything runs.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where InwardsReceiptPackagaingMaterialSummaryId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CT_SYSTEM, ISystemArguments.ClientTypeIndex.CT_SERVICE
                Dim result As New MethodResult
                Dim ret As Boolean

                ret = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage)

                If ret = True Then
                    If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.[Error]
                End If
                Return result
        End Select

        Try
            Dim result As IMethodResult
            result = OpenRecord(value)
            ' When the open succeeds, DeletedDate is before the server date and EnforceDelete is
            ' off, OK is returned without issuing any delete command. The server date is read
            ' inside mDbTransaction.
            If result.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                result = New MethodResult(IMethodResult.MethodResultStatus.OK)
                Return result
            End If

            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

            ' The second argument is True, so warnings from DeleteRecordOK never block the delete
            ' here, whatever ignoreWarnings was passed in.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result


            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result


            Dim filterArgs As New FilterArguments

            With filterArgs
                .ClearFilterParameters()
                .ID("=") = CInt(value)
            End With

            ' The delete command is built from a primary key filter by the base class. Its row
            ' count is not checked, so a missing row does not fail the call.
            Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Dim lRowsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
            End Using

            ' Set before the audit so DeleteRecordAudit and any listeners see the object as
            ' deleted.
            RecordIsDeleted = True

            DeleteRecordAudit()

            If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            If TypeOf (ex) Is SqlException Then
                ' SQL Server error 547 is its constraint-conflict error, typically a row still
                ' referenced by another table. It is turned into a friendlier message while the
                ' exception is kept on the result.
                If CType(ex, SqlException).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Inwards Receipt Packagaing Material Summary' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Decides whether a delete may proceed. Local checks run in this order: an error message
    ''' always fails, then ignoreWarnings forces OK, then a warning message fails, otherwise OK. For
    ''' non-system clients nothing here fills either message, so the outcome depends only on the
    ''' defaults of a new MethodResult.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CT_SYSTEM, ISystemArguments.ClientTypeIndex.CT_SERVICE
                Dim ret As Boolean
                ' The provider fills the error and warning messages by reference; a False return
                ' is reported as Failed rather than Error.
                ret = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings)

                If ret = True Then
                    result.Result = IMethodResult.MethodResultStatus.OK

                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
        End Select

        Dim className As String = ClassNameAsWords

        If Len(result.ErrorMessage) > 0 Then
            Return result

        ElseIf ignoreWarnings = True Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        Else
            result.Result = IMethodResult.MethodResultStatus.OK
            Return result
        End If

    End Function

    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New InwardsReceiptPackagaingMaterialSummary(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a fresh FilterArguments, which includes the default deleted-date parameter from its
    ''' constructor, and deletes without broadcasting or ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled, so this always returns OK. DeleteRecord still calls it, so
    ''' child cleanup can be added here.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Dim result As IMethodResult

            result = New MethodResult(IMethodResult.MethodResultStatus.OK)

            Return result

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Inwards Receipt Packagaing Material Summary", ex)
        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete on, the filter starts from cleared parameters; otherwise it keeps the
    ''' parameters set up by the FilterArguments constructor.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete = True Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    'Delete Methods
 
    Public Function DeleteRecordsByInwardsReceiptId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .InwardsReceiptId("=") = value
        End With
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
 
    Public Function DeleteRecordsByPackagingMaterialId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .PackagingMaterialId("=") = value
        End With
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

 
    ''' <summary>
    ''' Undeletes a record through a separate instance, so this object's own row is not changed. The
    ''' open or save failure message is rethrown as InvalidOperationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If
        Dim dat As New InwardsReceiptPackagaingMaterialSummary(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = dat.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        Dim originalDeletedDate As Date
        ' Captured before the date is cleared. For example, a record deleted at 10:15 passes 10:14
        ' to ReActivateChildRecords.
        originalDeletedDate = dat.DeletedDate.AddMinutes(-1)
        ' Setting the empty date through the property also clears RecordIsDeleted on that instance
        ' before it is saved.
        dat.DeletedDate = Constants.EmptyDateValue
        result = dat.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If


        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' No child records are reactivated for this class.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

    'List
    Public Function InwardsReceiptPackagaingMaterialSummarys() As System.Linq.IQueryable(Of InwardsReceiptPackagaingMaterialSummary)
        Dim filterArgs As New FilterArguments
 
        Return InwardsReceiptPackagaingMaterialSummarys(filterArgs)
    End Function

    ''' <summary>
    ''' Each returned row is wrapped in a new instance sharing this object's system arguments and
    ''' transaction. The list is materialised in memory first, so the IQueryable runs over objects
    ''' and not over SQL.
    ''' </summary>
    Private Function InwardsReceiptPackagaingMaterialSummarys(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of InwardsReceiptPackagaingMaterialSummary)
        Dim lst As New List(Of InwardsReceiptPackagaingMaterialSummary)

        Dim strSQL As String = "SELECT  InwardsReceiptPackagaingMaterialSummaryId, InwardsReceiptId, PackagingMaterialId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardsReceiptPackagaingMaterialSummary]"
        Dim strSort As String = String.Empty
        Dim dataTable As DataTable
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strSort)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each dr As System.Data.DataRow In dataTable.Rows
            Dim dat As New InwardsReceiptPackagaingMaterialSummary(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(dr)
            lst.Add(dat)
        Next

        Return lst.ToArray.AsQueryable


    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
 
    ''' <summary>
    ''' Only the default empty OptionalStringArgument is supported; any other value throws
    ''' NotImplementedException. The WHERE text comes from the filter, so filter parameters must use
    ''' columns present in LIST_SQL's table.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        ' System and service clients get this list from DalvaVanProvider. FetchListForComboControl
        ' has no such branch and always queries here.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CT_SYSTEM, ISystemArguments.ClientTypeIndex.CT_SERVICE
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim strSelect As String
        Dim strOrderBy As String
        Dim strGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelect = LIST_SQL
                strOrderBy = LIST_SQL_ORDER_BY
                strGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String
        strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim datTable As DataTable
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, strWhere, strOrderBy, strGroupBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Return datTable 'list

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Unlike ListAsDataTable, every client type queries here. The left outer join keeps summary
    ''' rows whose receipt is missing, which then show a null receipt number, and rows are sorted by
    ''' receipt number.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
      
        Dim strSelect As String
        Dim strOrderBy As String
        Dim strGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupBy = ""
                strOrderBy = ""
                strSelect = "SELECT  [dbo].[InwardsReceiptPackagaingMaterialSummary].InwardsReceiptPackagaingMaterialSummaryId As [ID], [dbo].[InwardsReceipt].InwardsReceiptNumber AS [Inwards Receipt] FROM [dbo].[InwardsReceiptPackagaingMaterialSummary]  LEFT OUTER JOIN [dbo].[InwardsReceipt] ON [dbo].[InwardsReceiptPackagaingMaterialSummary].InwardsReceiptId = [dbo].[InwardsReceipt].InwardsReceiptId"
                strOrderBy = " ORDER BY dbo.InwardsReceipt.InwardsReceiptNumber ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String
        strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, strSelect, strWhere, strOrderBy, strGroupBy)

    End Function

    ''' <summary>
    ''' Reports whether row's values, compared on the field names returned by GetMappedFieldNames,
    ''' would be unique within datTable; the comparison is done in memory by
    ''' IsRecordUniqueInDataTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        'Return True if values in this DataRow would create a unique record in datTable DataTable
        Dim mappedFieldNames(-1) As String
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim strSort As String = String.Empty
        Return Me.FetchList(filterArgs, strSort)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a fresh one. The inner joins drop any summary row whose
    ''' receipt or material row is missing, and the caller's orderBySql is passed through for
    ''' paging.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        'required for paging filter list
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim strSelect As String
        Dim strGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelect = "SELECT [dbo].[InwardsReceiptPackagaingMaterialSummary].InwardsReceiptPackagaingMaterialSummaryId AS [ID], dbo.InwardsReceipt.InwardsReceiptId, dbo.InwardsReceipt.InwardsReceiptNumber AS [Inwards Receipt], dbo.PackagingMaterial.PackagingMaterialId, dbo.PackagingMaterial.PackagingMaterialDescription AS [Packaging Material], [dbo].[InwardsReceiptPackagaingMaterialSummary].Quantity AS [Quantity], [dbo].[InwardsReceiptPackagaingMaterialSummary].DeletedDate AS [Deleted Date], [dbo].[InwardsReceiptPackagaingMaterialSummary].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[InwardsReceiptPackagaingMaterialSummary]  INNER JOIN dbo.InwardsReceipt ON [dbo].[InwardsReceiptPackagaingMaterialSummary].[InwardsReceiptId] = dbo.InwardsReceipt.[InwardsReceiptId] INNER JOIN dbo.PackagingMaterial ON [dbo].[InwardsReceiptPackagaingMaterialSummary].[PackagingMaterialId] = dbo.PackagingMaterial.[PackagingMaterialId]"
                strGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String
        strWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, strSelect, strWhere, orderBySql, strGroupBy)
    End Function

    ''' <summary>
    ''' System and service clients are served by the provider. Locally, no fetch names are defined,
    ''' so every name throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CT_SYSTEM, ISystemArguments.ClientTypeIndex.CT_SERVICE
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function


    ''' <summary>
    ''' No operations are defined locally: for non-system clients errmsg is set and False is
    ''' returned for any method name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CT_SYSTEM, ISystemArguments.ClientTypeIndex.CT_SERVICE
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        End Select

        Return False

    End Function

    ''' <summary>
    ''' DataSet variant of the generic operation. It follows the same rule: the provider for system
    ''' and service clients, otherwise errMsg is set and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CT_SYSTEM, ISystemArguments.ClientTypeIndex.CT_SERVICE
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function


    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so no filter object, and no constructor
    ''' default, is built here; the handling of Nothing is left to CreateCommand.
    ''' </summary>
    Public Function ListAsInwardsReceiptPackagaingMaterialSummarys() As List(Of InwardsReceiptPackagaingMaterialSummary)
        Return ListAsInwardsReceiptPackagaingMaterialSummarys(Nothing)
    End Function

    ''' <summary>
    ''' Same load pattern as the IQueryable version, but returns the List directly.
    ''' </summary>
    Private Function ListAsInwardsReceiptPackagaingMaterialSummarys(ByVal filterArgs As IFilterArguments) As List(Of InwardsReceiptPackagaingMaterialSummary)
        Dim lst As New List(Of InwardsReceiptPackagaingMaterialSummary)

        Dim strSQL As String = "SELECT  InwardsReceiptPackagaingMaterialSummaryId, InwardsReceiptId, PackagingMaterialId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardsReceiptPackagaingMaterialSummary]"
        Dim strSort As String = String.Empty
        Dim dataTable As DataTable
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strSort)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each dr As System.Data.DataRow In dataTable.Rows
            Dim dat As New InwardsReceiptPackagaingMaterialSummary(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(dr)
            lst.Add(dat)
        Next

        Return lst

    End Function

    ''' <summary>
    ''' Loads rows through the base FetchListWithProperties, which is given the requested property
    ''' names, and wraps each row in a new instance. The CType assumes the base call returns a
    ''' DataTable.
    ''' </summary>
    Public Function ListAsInwardsReceiptPackagaingMaterialSummarysWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of InwardsReceiptPackagaingMaterialSummary)
        Dim lst As New List(Of InwardsReceiptPackagaingMaterialSummary)

        Dim dataTable As DataTable
        dataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each dr As System.Data.DataRow In dataTable.Rows
            Dim dat As New InwardsReceiptPackagaingMaterialSummary(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(dr)
            lst.Add(dat)
        Next

        Return lst

    End Function

    'List
    Public Function InwardsReceiptPackagaingMaterialSummarysByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of InwardsReceiptPackagaingMaterialSummary)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InwardsReceiptId("=") = value
        End With
        Return InwardsReceiptPackagaingMaterialSummarys(filterArgs)
    End Function

    Public Function ListAsDataTableByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .deletedDate(">=") = deletedDate
            .InwardsReceiptId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInwardsReceiptPackagaingMaterialSummarysByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of InwardsReceiptPackagaingMaterialSummary)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InwardsReceiptId("=") = value
        End With
        Return ListAsInwardsReceiptPackagaingMaterialSummarys(filterArgs)
    End Function

    Public Function FetchListForComboControlByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InwardsReceiptId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    'List
    Public Function InwardsReceiptPackagaingMaterialSummarysByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of InwardsReceiptPackagaingMaterialSummary)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId("=") = value
        End With
        Return InwardsReceiptPackagaingMaterialSummarys(filterArgs)
    End Function

    Public Function ListAsDataTableByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .deletedDate(">=") = deletedDate
            .PackagingMaterialId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInwardsReceiptPackagaingMaterialSummarysByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of InwardsReceiptPackagaingMaterialSummary)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId("=") = value
        End With
        Return ListAsInwardsReceiptPackagaingMaterialSummarys(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    'List
    Public Function InwardsReceiptPackagaingMaterialSummarysByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of InwardsReceiptPackagaingMaterialSummary)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return InwardsReceiptPackagaingMaterialSummarys(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .deletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInwardsReceiptPackagaingMaterialSummarysByDeletedDate(ByVal value As Date) As List(Of InwardsReceiptPackagaingMaterialSummary)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsInwardsReceiptPackagaingMaterialSummarys(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts rows for one receipt with DeletedDate on or after the given date, using the same
    ''' filter as the matching list methods.
    ''' </summary>
    Public Function RecordCountByInwardsReceiptId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InwardsReceiptId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Typed filter builder for this table. Each property sets or reads one column condition, with
    ''' the comparison operator given as an optional index argument that defaults to "=". A getter
    ''' returns the stated default (0, Date.MinValue or Nothing) when no value is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Callers write .ID, which resolves here because VB names are case-insensitive.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptPackagaingMaterialSummaryId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "InwardsReceiptPackagaingMaterialSummaryId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

 
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property
 
 
        Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PackagingMaterialId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
 
 
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, Value, arithOperator)
            End Set
        End Property
 
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", CDate(Nothing))
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base class's SetDateRange helper.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", CDate(Nothing))
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter gets the base class's default deleted-date parameter, so filters built
        ''' with New FilterArguments carry it unless ClearFilterParameters is called.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>
    ''' Column name constants. The order in ToArray, in OpenRecordSelect and in mDataTableInit is
    ''' the same, and InitDataRow and GetFieldNames rely on ToArray.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and InwardsReceiptPackagaingMaterialSummaryId hold the same column name.
        ''' </summary>
        Public Const Id As String = "InwardsReceiptPackagaingMaterialSummaryId"
        Public Const InwardsReceiptPackagaingMaterialSummaryId As String = "InwardsReceiptPackagaingMaterialSummaryId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const Quantity As String = "Quantity"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptPackagaingMaterialSummaryId, InwardsReceiptId, PackagingMaterialId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardsReceiptPackagaingMaterialSummary]"

        Public Shared Function ToArray() As String()
            Return New String() {"InwardsReceiptPackagaingMaterialSummaryId", InwardsReceiptId, PackagingMaterialId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

        Public Sub New()
        End Sub
    End Class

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
    ''' Shared setup called by the base constructors. UsesDeletedDate tells the base class that this
    ''' table soft-deletes through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText

        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Getter copies mDataRow into a dictionary. The setter creates a row when none exists, copies
    ''' the values in, then derives state from them: OldId takes the incoming ID so the next update
    ''' targets that row, an ID of 0 marks the object new, and a non-empty DeletedDate marks it
    ''' deleted.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            'Returns a complete copy of this record and all descendent children
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            OldId = Me.ID
            Me.mbIsNew = CInt(mDataRow("InwardsReceiptPackagaingMaterialSummaryId")) = 0
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defaults here define a blank record: key 0 (not saved), both foreign keys -1 (read by the
    ''' navigation properties as unassigned), Quantity 0 and DeletedDate empty. CreatedDateTime has
    ''' no default and stays DBNull until AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New System.Data.DataTable

        With mDataTable
            Dim myCol As DataColumn

            myCol = New DataColumn("InwardsReceiptPackagaingMaterialSummaryId", GetType(System.Int32))
            myCol.DefaultValue = 0
            .Columns.Add(myCol)

            myCol = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            myCol.DefaultValue = -1
            .Columns.Add(myCol)

            myCol = New DataColumn("PackagingMaterialId", GetType(System.Int32))
            myCol.DefaultValue = -1
            .Columns.Add(myCol)

            myCol = New DataColumn("Quantity", GetType(System.Decimal))
            myCol.DefaultValue = 0
            .Columns.Add(myCol)

            myCol = New DataColumn("DeletedDate", GetType(System.DateTime))
            myCol.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(myCol)

            myCol = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(myCol)

            myCol = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            myCol.DefaultValue = CType(Nothing, Byte())
            .Columns.Add(myCol)


        End With
    End Sub


End Class
