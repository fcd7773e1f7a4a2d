' Maps one row of the PurchaseOrderSundryCostProduct table onto a DataRow held in mDataRow and
' exposes typed properties over it. Each row links a purchase order sundry cost to a product with
' a quantity and rate. Local clients build parameterized INSERT and UPDATE batches that read back
' the identity and ConcurTimeStamp, check the timestamp before and during an update, and mark a
' deleted record through RecordIsDeleted after running the base delete command. Web and mobile
' clients route saving, deleting, listing and generic operations to mSysArgs.DalvaVanProvider
' instead. The nested FilterArguments class carries query conditions into the listing methods, and
' FieldNames keeps the column names that the SQL, the DataTable layout and the filters share. A
' record must be opened, loaded through RecordData or started with AddNew before it is saved, and
' an update succeeds only while OldId and the held timestamp match the stored row.
Option Explicit On

Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Reflection
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text

''' <summary>
''' Data object for one product row on a purchase order sundry cost. Locally it saves with timestamp
''' concurrency checks and soft-deletes through DeletedDate. For web and mobile clients it passes
''' the work to DalvaVanProvider.
''' </summary>
<DataContract()>
Public Class PurchaseOrderSundryCostProduct
    Inherits BaseBusinessClass
    ''' <summary>
    ''' Column name that serves as the find member, the display member and the parent filter key, so
    ''' UniqueDescription and the combo lists show the parent sundry cost id rather than a text
    ''' description.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PurchaseOrderSundryCostId"
    Public Const ClassNameToText As String = "Purchase Order Sundry Cost Product"
    ''' <summary>
    ''' Bracketed, schema-qualified table name used by TableName, the RadPropertyKey attributes and
    ''' every FilterArguments property, so filter conditions are qualified with this exact text.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PurchaseOrderSundryCostProduct]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Returns this class's nested FilterArguments, so base-class code that asks for a filter gets
    ''' one that already carries the default DeletedDate parameter added in its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property to its database column for filter expressions. Each supported property maps
    ''' to a column of the same name, except ID, which maps to PurchaseOrderSundryCostProductId. Any
    ''' other member, such as Product or RecordData, throws NotSupportedException rather than
    ''' producing an unknown column name.
    ''' </summary>
    Public Shared Overloads Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "PurchaseOrderSundryCostProductId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "ProductId" : Return "ProductId"
            Case "Quantity" : Return "Quantity"
            Case "Rate" : Return "Rate"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returning False turns off the generic UI for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The text form is UniqueDescription, the parent sundry cost id, so two product rows under the
    ''' same sundry cost print the same text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the description from the parent sundry cost id alone; for a row whose
    ''' PurchaseOrderSundryCostId is 318 the result is "318", with no product, quantity or rate
    ''' included.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim s As StringBuilder = New StringBuilder
            If s.Length > 0 Then s.Append(", ")
            s.Append(Me.PurchaseOrderSundryCostId.ToString())
            Return s.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' The primary key column is the same column that ID reads and writes and that the UPDATE WHERE
    ''' clause matches against OldId.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return Me.FieldNames.PurchaseOrderSundryCostProductId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PurchaseOrderSundryCostProductId"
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

    ''' <summary>
    ''' Defers to the base implementation; no extra checks are added for this class.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            'put your check logic into this property.
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the primary key column directly. A DBNull key reads as 0, the value
    ''' OpenRecord rejects and RecordData treats as a new record. Setting Nothing or DBNull stores
    ''' DBNull, which then reads back as 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(Me.FieldNames.PurchaseOrderSundryCostProductId)) Then
                Return 0
            Else
                Return mDataRow(Me.FieldNames.PurchaseOrderSundryCostProductId)
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(Me.FieldNames.PurchaseOrderSundryCostProductId) = DBNull.Value
            Else
                mDataRow(Me.FieldNames.PurchaseOrderSundryCostProductId) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Cache for the parent sundry cost object; the PurchaseOrderSundryCost property fills it on
    ''' first use and reopens it when PurchaseOrderSundryCostId changes.
    ''' </summary>
    Private _purchaseOrderSundryCost As PurchaseOrderSundryCost
    <DisplayName("Purchase Order Sundry Cost")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Purchase Order Sundry Cost is required")>
    <UIHint("DDLPurchaseOrderSundryCosts")>
    <RadListFilterAttribute(True, 0)>
    Public Property PurchaseOrderSundryCostId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    ''' <summary>
    ''' Lazily loads the parent record for the current PurchaseOrderSundryCostId and reuses the
    ''' cached object while its ID still matches. If the cached object has ID 12 and
    ''' PurchaseOrderSundryCostId is now 15, OpenRecord(15) runs; a key of -1 gives a blank new
    ''' object through AddNew instead of a query.
    ''' </summary>
    Public ReadOnly Property PurchaseOrderSundryCost() As PurchaseOrderSundryCost
        Get
            If _purchaseOrderSundryCost Is Nothing Then
                _purchaseOrderSundryCost = New PurchaseOrderSundryCost(mSysArgs, mDbTransaction)
                _purchaseOrderSundryCost.AddNew()
            End If
            With _purchaseOrderSundryCost
                ' A reload happens only when the cached ID differs from the foreign key, so
                ' repeated reads with an unchanged key make no database round trip.
                If CInt(.ID) <> Me.PurchaseOrderSundryCostId Then
                    If Me.PurchaseOrderSundryCostId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.PurchaseOrderSundryCostId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache before throwing means the next read starts from a
                            ' fresh object instead of one left in whatever state the failed
                            ' OpenRecord produced.
                            _purchaseOrderSundryCost = Nothing  'better to throw it away
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _purchaseOrderSundryCost
        End Get
    End Property


    ''' <summary>
    ''' Cache for the product object, filled and refreshed by the Product property in the same way
    ''' as the parent sundry cost cache.
    ''' </summary>
    Private _product As Product
    <DisplayName("Product")>
    <RadPropertyKey(TABLE_NAME, "ProductId")>
    <Required(ErrorMessage:="Product is required")>
    <UIHint("DDLProducts")>
    <RadListFilterAttribute(True, 0)>
    Public Property ProductId() As Integer
        Get
            Return mDataRow("ProductId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("ProductId") = Value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same lazy-load pattern keyed on ProductId. A new row's ProductId defaults to -1 in
    ''' mDataTableInit, so reading Product on an unsaved record gives a blank Product from AddNew
    ''' without touching the database. Any other mismatched id is opened, and a failed open clears
    ''' the cache and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property Product() As Product
        Get
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                If CInt(.ID) <> Me.ProductId Then
                    If Me.ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.ProductId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _product = Nothing  'better to throw it away
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

    ''' <summary>
    ''' Quantity is held as a Decimal in the row and sent as DbType.Decimal. ValidateRecord rejects
    ''' only an exact zero, so a value such as -2 passes validation.
    ''' </summary>
    <DisplayName("Quantity")>
    <RadPropertyKey(TABLE_NAME, "Quantity")>
    <StringLength(12)>
    <Required(ErrorMessage:="Quantity is required")>
    Public Property Quantity() As Decimal
        Get
            Return mDataRow("Quantity")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Quantity") = Value
        End Set
    End Property

    ''' <summary>
    ''' Rate has no Required attribute and ValidateRecord does not check it, so a rate left at its
    ''' default of 0 from mDataTableInit saves without error.
    ''' </summary>
    <DisplayName("Rate")>
    <RadPropertyKey(TABLE_NAME, "Rate")>
    <StringLength(12)>
    Public Property Rate() As Decimal
        Get
            Return mDataRow("Rate")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Rate") = Value
        End Set
    End Property

    ''' <summary>
    ''' DeletedDate is the soft-delete marker: EmptyDateValue means active and any other value means
    ''' deleted. The setter keeps RecordIsDeleted in step with the stored value, so callers should
    ''' set this property rather than writing the row column directly.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' Nothing for a Date is the type's default value. It is replaced by EmptyDateValue, so
            ' both ways of clearing the date store the same active marker and leave
            ' RecordIsDeleted False.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only; the value comes from AddNew or from a loaded row. The INSERT SQL does not list
    ''' this column, and a DBNull row value reads as Nothing, which for DateTime is its default
    ''' value.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds the row version bytes used for optimistic concurrency. The value held since load or
    ''' the last save is what the UPDATE WHERE clause and IsTimeStampCurrent compare against, and
    ''' SaveRecord replaces it with the value the database returns.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As [Byte]()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As [Byte]())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property


    'AddNew must be overridden to set default values
    Public Overrides Sub AddNew()
        ' Resets the instance to an unsaved state. mbIsNew makes SaveRecord build an INSERT, OldId
        ' 0 clears the update key, and a fresh row from CreateDataRow replaces any loaded values.
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is stamped from the local clock, not the server date, and DeletedDate
        ' starts at EmptyDateValue so the new record counts as active.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    Public Overrides Sub Clone()
        ' Turns the loaded record into an unsaved copy: field values stay, the key becomes 0 and
        ' mbIsNew is set, so the next SaveRecord inserts a new row with a new identity.
        ' ConcurTimeStamp and CreatedDateTime are kept from the source row.
        mbIsNew = True
        OldId = 0
        mDataRow(Me.FieldNames.PurchaseOrderSundryCostProductId) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull id returns False without a query. Any other value becomes an Id equality
        ' filter, alongside the default DeletedDate parameter from the FilterArguments
        ' constructor.
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id() = value
            Return RecordExists(filterArgs)
        End With
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Builds a template row from a new instance's table, which shares this object's system
        ' arguments and transaction. The passed row is then filled against this class's column
        ' layout and defaults, using every column listed in FieldNames.ToArray.
        Dim template As DataRow = New PurchaseOrderSundryCostProduct(mSysArgs, mDbTransaction).mDataTable.NewRow
        Me.InitDataRow(dataRow, template, FieldNames.ToArray)
    End Sub

    '/// <summary>
    '/// Accepts a sundry cost and returns the ID
    '/// </summary>
    '/// <param name="value"></param>
    '/// <returns></returns>
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' The lookup is done by the generic base method, with Integer as the key type.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' The column order matches OpenRecordSelect and mDataTableInit.
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' An id of 0 fails validation before any query, and 0 is also what a DBNull-keyed record
        ' reports as its ID. Any other value becomes an Id filter; CInt throws for a value that
        ' cannot convert to Integer.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FailedValidation, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id() = value
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' The action is chosen before branching, so both paths broadcast NewRecord for an unsaved
        ' record and UpdateRecord otherwise. Only the local branch updates mbIsNew, OldId and the
        ' row state after saving; the provider branch leaves them as they were.
        Dim result As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.NewRecord
        Else
            action = IObjectEvents.zalbeRexAction.UpdateRecord
        End If
        ' Web and mobile clients hand the whole save to DalvaVanProvider. Local validation, the
        ' timestamp check and the SQL below are not run on that path, and the event is broadcast
        ' only when the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.MobileClient
                Dim fpResult As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, fpResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(action, Me.ID)
                    End If
                    fpResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    fpResult.Result = IMethodResult.MethodResultStatus.UnSpecifiedError
                End If
                Return fpResult
            Case Else
                ' Cleared at the start of each local save and set again only when the write
                ' affects no rows, so a caller can tell a concurrency miss apart from other
                ' results.
                Me.ReOpenRequired = False

                ' Field checks and the database timestamp check add to one list. Any entry stops
                ' the save before SQL is built, and the list is returned inside the MethodResult.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' An unchanged record returns Success with no SQL, no audit and no broadcast.
                If Not HasChanges() Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Dim intRowCount As Integer

                Try

                    ' Insert or update is chosen from mbIsNew inside SaveRecordDbCommandCreate,
                    ' and the same flag sets the direction of the timestamp parameter.
                    Dim cmd As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    intRowCount = ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    ' Zero rows means the UPDATE found no row with this OldId and ConcurTimeStamp,
                    ' for example when another save changed the timestamp after IsTimeStampCurrent
                    ' ran. The in-memory row is left as it was, and the caller must reopen the
                    ' record before trying again.
                    If intRowCount = 0 Then
                        Me.ReOpenRequired = True
                        Return (New MethodResult(IMethodResult.MethodResultStatus.CouldNotSave))
                    End If

                    If mbIsNew Then
                        ' For an insert, the ReturnId output filled from SCOPE_IDENTITY becomes
                        ' the new key. Without it ID would stay 0 and the next save could not
                        ' target the inserted row.
                        mDataRow(Me.FieldNames.PurchaseOrderSundryCostProductId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    End If


                    If Me.FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' Storing the timestamp the database returned keeps the next UPDATE's
                        ' ConcurTimeStamp match valid; without it every later save of this object
                        ' would affect zero rows.
                        mDataRow(Me.FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    End If
                    'Moved to after Update occurs so that triggers if later enabled can not cause audit seq problems
                    SaveRecordAudit(action)
                    ' AcceptChanges marks the DataRow Unchanged after the audit has run. An
                    ' exception raised before this point leaves the row's pending changes and the
                    ' mbIsNew and OldId values in place.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(action, Me.ID)
                    ' OldId feeds the next update's @WhereId and IsTimeStampCurrent, so after an
                    ' insert it must move from 0 to the new identity.
                    Me.OldId = Me.ID  'after a save operation the old and new are the same
                    mbIsNew = False   'mbIsNew is now false indicating that this is no longer a new record  
                    result.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception, whether from the command, the audit or the broadcast, becomes
                    ' an error result instead of being thrown, and the state changes made before
                    ' the exception remain.
                    result = New MethodResult("Error Saving Purchase Order Sundry Cost Product", ex)
                End Try
                Return result
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, _
                                     ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        ' Applies a checked-list edit under a parent. Web and mobile clients pass everything to
        ' the provider. Locally, checked entries are handled first and unchecked entries second,
        ' and the first failing save or delete is returned at once, leaving earlier changes in
        ' place.
        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.MobileClient
                Dim fpResult As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, fpResult.ErrorMessage) Then
                    fpResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    fpResult.Result = IMethodResult.MethodResultStatus.UnSpecifiedError
                End If
                Return fpResult

            Case Else
                ' CType to Integer throws InvalidCastException when parentId cannot be converted,
                ' before any record is touched.
                Dim parentID2 = CType(parentId, Integer)
                Dim PurchaseOrderSundryCostProduct As New FilterArguments()
                With PurchaseOrderSundryCostProduct
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CType(checkedValues(i), Integer)
                        .ClearFilterParameters()
                        If Not RecordExists(PurchaseOrderSundryCostProduct) Then
                            AddNew()
                            ' SaveRecord(False) saves without broadcasting, so one list edit does
                            ' not raise an event for each row.
                            Dim addResult As IMethodResult = SaveRecord(False)
                            If addResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return addResult
                            End If
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim uncheckedId As Integer = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        ' Each unchecked id becomes an Id equality filter. Only ids that
                        ' RecordExists finds are deleted, so unknown ids are skipped without an
                        ' error.
                        .Id = uncheckedId
                        If RecordExists(PurchaseOrderSundryCostProduct) Then
                            ' EnforceDelete stays True on this instance after the loop, which also
                            ' affects the early-return test in DeleteRecord and
                            ' GetDeleteFilterArguments on later calls.
                            EnforceDelete = True
                            ' Deletes without broadcasting and with warnings ignored.
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(PurchaseOrderSundryCostProduct, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand
        ' The SQL text follows mbIsNew, while the parameter set follows bIsInsert. SaveRecord
        ' passes mbIsNew for both, so an INSERT is always paired with an output-only timestamp and
        ' an UPDATE with an input-output one.
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    ' insert values into the database


    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        ' The INSERT lists only the foreign keys, Quantity, Rate and DeletedDate, leaving the key,
        ' CreatedDateTime and ConcurTimeStamp to the database. A trailing SELECT in the same batch
        ' reads back SCOPE_IDENTITY into @ReturnId and the new row's ConcurTimeStamp, so no second
        ' round trip is needed.
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[PurchaseOrderSundryCostProduct](")
        sql.Append(Me.FieldNames.PurchaseOrderSundryCostId)
        sql.Append(", " & Me.FieldNames.ProductId)
        sql.Append(", " & Me.FieldNames.Quantity)
        sql.Append(", " & Me.FieldNames.Rate)
        sql.Append(", " & Me.FieldNames.DeletedDate)
        sql.Append(") VALUES(")
        sql.Append(" @" & Me.FieldNames.PurchaseOrderSundryCostId)
        sql.Append(", @" & Me.FieldNames.ProductId)
        sql.Append(", @" & Me.FieldNames.Quantity)
        sql.Append(", @" & Me.FieldNames.Rate)
        sql.Append(", @" & Me.FieldNames.DeletedDate)
        ' SCOPE_IDENTITY returns the identity created in this batch's own scope, so identities
        ' created by triggers on the table are not picked up.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PurchaseOrderSundryCostProduct] WHERE " & Me.FieldNames.PurchaseOrderSundryCostProductId & "= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ' update values


    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        ' The SET list comes from SaveRecordUpdateSQLGet. The WHERE clause needs both the stored
        ' key and the timestamp the object holds, so a row changed since it was loaded is not
        ' updated. The trailing SELECT then returns the key and the new timestamp.
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[PurchaseOrderSundryCostProduct] SET ")
        sql.Append(SaveRecordUpdateSQLGet)
        sql.Append(" WHERE PurchaseOrderSundryCostProductId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PurchaseOrderSundryCostProduct] WHERE " & Me.FieldNames.PurchaseOrderSundryCostProductId & "=@WhereId")

        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' @WhereId is bound to OldId, not ID, so the row is found by the key it was loaded with.
        ' For a record loaded with key 40, the UPDATE targets 40 even if ID has since been set to
        ' another value.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, Me.OldId)
        Return cmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        ' Parameter names are the column names, matching the @-prefixed placeholders that
        ' CreateInsertDbCommand builds from FieldNames.
        myDb.AddInParameter(myDbCommand, Me.FieldNames.PurchaseOrderSundryCostId, DbType.Int32, Me.PurchaseOrderSundryCostId)
        myDb.AddInParameter(myDbCommand, Me.FieldNames.ProductId, DbType.Int32, Me.ProductId)
        myDb.AddInParameter(myDbCommand, Me.FieldNames.Quantity, DbType.Decimal, Me.Quantity)
        myDb.AddInParameter(myDbCommand, Me.FieldNames.Rate, DbType.Decimal, Me.Rate)
        myDb.AddInParameter(myDbCommand, Me.FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        Dim oConcurTimestamp As SqlParameter

        ' The cast to SqlCommand is needed to use SqlDbType.Binary, so the database object must
        ' produce SQL Server commands; another provider's command would throw InvalidCastException
        ' here.
        oConcurTimestamp = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is only read back. On update the held value goes in for the
        ' WHERE match, and the new value comes back out through the same parameter.
        If bIsInsert Then
            oConcurTimestamp.Direction = ParameterDirection.Output
        Else
            oConcurTimestamp.Direction = ParameterDirection.InputOutput
            oConcurTimestamp.Value = Me.ConcurTimeStamp
        End If
        ' SaveRecord reads ReturnId only after an insert, although the UPDATE batch also sets it
        ' to @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    '/// <summary>
    '/// Verifies that the current record meets all critea for a valid record
    '/// </summary>
    '/// <returns></returns>
    '/// <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Holds only the checks that need no database. A zero parent id, product id or quantity
        ' each adds one error keyed by column name, and because each check compares with exactly
        ' zero, a negative quantity such as -2 passes.
        Dim errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)
        If Me.PurchaseOrderSundryCostId = 0 Then
            errors.Add(New ValidateRecordResult(Me.FieldNames.PurchaseOrderSundryCostId, "Purchase Order Sundry Cost must be specified."))
        End If
        If Me.ProductId = 0 Then
            errors.Add(New ValidateRecordResult(Me.FieldNames.ProductId, "Product must be specified."))
        End If
        If Me.Quantity = 0 Then
            errors.Add(New ValidateRecordResult(Me.FieldNames.Quantity, "Quantity must be specified."))
        End If
        Return errors
    End Function

    '/// <summary>
    '/// Invoke for input validation that requires database access
    '/// </summary>
    '/// <param name="errors"></param>
    '/// <remarks></remarks>
    Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Adds the concurrency error when the stored timestamp no longer matches, so SaveRecord
        ' refuses the save before building SQL. The UPDATE's own WHERE clause still covers a
        ' change that arrives after this check.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(Me.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' Returns True for a class without a timestamp column. Otherwise it builds an Id plus
        ' ConcurTimeStamp filter from OldId and the held timestamp, and the base overload checks
        ' for a matching stored row.
        If Me.FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id() = Me.OldId
            .ConcurTimeStamp() = Me.ConcurTimeStamp()
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' value.Equals(0) compares with a boxed Integer, so it catches an Integer 0 but not a Long
        ' 0 or the string "0"; those go on to the provider or to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FailedValidation, "Unable to delete " & Me.ClassNameAsWords & " & record where " & Me.FieldNames.PurchaseOrderSundryCostProductId & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.MobileClient
                Dim result As IMethodResult = New MethodResult
                ' The provider receives the current EnforceDelete flag along with the id and
                ' ignoreWarnings, and a broadcast follows only a reported success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.UnSpecifiedError
                End If
                Return result
            Case Else
                Try
                    ' OpenRecord loads the target into this instance, replacing whatever record it
                    ' held, so the DeletedDate test below refers to the record being deleted.
                    Dim result As IMethodResult = OpenRecord(value)
                    ' The comparison uses the server date from mSysArgs rather than the local
                    ' clock, so a client's clock setting does not change the outcome.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate() < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        '//It is already marked as deleted
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                    ' True is passed for ignoreWarnings whatever the caller passed, so only
                    ' blocking errors from DeleteRecordOK stop a local delete.
                    result = Me.DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)  'Not generally required unless the delete rules have been overridden.
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If


                    Dim filterArgs As FilterArguments = New FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = value
                        ' The delete command is built by CreateDeleteDbCommand from an Id filter,
                        ' and its row count is not examined. Success depends on OpenRecord having
                        ' found the record earlier and on no exception being raised.
                        Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using
                    End With

                    RecordIsDeleted = True   '////This is the Soft Delete
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)

                    Return (New MethodResult(IMethodResult.MethodResultStatus.Success))

                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict, such as another table still
                    ' referencing this row; it is reported through the shared foreign key message
                    ' instead of the raw text.
                    If TypeOf (ex) Is SqlException Then
                        If CType(ex, SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Purchase Order Sundry Cost Product' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    '/// <summary>
    '/// Issues warning messages when a delete operation may cause records to 
    '/// be lost.
    '/// </summary>
    '/// <param name="value"></param>
    '/// <returns></returns>
    '/// <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as FailedValidation, so returning result early keeps that status. Text
        ' in ErrorMessage stops the delete whatever ignoreWarnings says, while text in
        ' WarningMessage stops it only when ignoreWarnings is False.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.FailedValidation)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.MobileClient
                ' Web and mobile clients ask the provider, handing it the result's message fields;
                ' any refusal is reported as FailedValidation.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.FailedValidation
                End If
                Return result
            Case Else
                Dim objectName As String = Me.ClassNameAsWords
                'The following codes inhibit any further processing
                If Len(result.ErrorMessage) > 0 Then
                    Return (result)
                End If

                'The following codes warn the user but do not inhibit processing
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                If Len(result.WarningMessage) > 0 Then
                    Return (result)
                End If

                result.Result = IMethodResult.MethodResultStatus.Success
                Return result
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes the base overload a new instance built from mSysArgs only, with no transaction
        ' argument, together with the caller's flags.
        Return DeleteRecordsByIds(New PurchaseOrderSundryCostProduct(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new filter carries only the default DeletedDate parameter from its constructor. The
        ' delete runs without broadcasting and without ignoring warnings.
        Dim filterArgs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            ' No child records are deleted for this class, so this returns Success; DeleteRecord
            ' still calls it between DeleteRecordOK and the delete command.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Purchase Order Sundry Cost Product", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        ' Each filter starts with the default DeletedDate parameter from the FilterArguments
        ' constructor. When EnforceDelete is set, ClearFilterParameters is applied before the
        ' cascade key is added.
        Dim filterArgs As New FilterArguments()
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Function DeleteRecordsByPurchaseOrderSundryCostId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        '//Delete using a cascade list of Id's
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        ' Cascade delete of every product row under one parent sundry cost, done by the base
        ' filter delete with the caller's broadcast and warning flags.
        filterArgs.PurchaseOrderSundryCostId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByProductId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        '//Delete using a cascade list of Id's
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        ' The same cascade, keyed on ProductId.
        filterArgs.ProductId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' Undeletes a record through a separate instance, so this object's loaded row is
        ' untouched, then asks ReActivateChildRecords to restore children deleted up to one minute
        ' before the record's own DeletedDate. A failure to open or save throws
        ' InvalidOperationException carrying the result's message.
        If Me.FieldNames.DeletedDate.Length = 0 Then Return
        'This overload intended to hide child records marked for delete prior to a parent record delete.
        'It is not as accurate as the cascade method below that requires an exact match of parent delete date 
        Dim pops As New PurchaseOrderSundryCostProduct(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = pops.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        'Go back a minute in delete time as the child records may have been deleted a few milli.  sec
        'before the parent object was deleted.  Therefore if we re-activating by date we need to
        'pick these records up as well.
        Dim reActivateFromDeleteDate As DateTime
        ' For a record deleted at 10:15:30, the cut-off for child reactivation is 10:14:30. The
        ' date must be read before the next line resets DeletedDate to EmptyDateValue.
        reActivateFromDeleteDate = pops.DeletedDate.AddMinutes(-1)
        pops.DeletedDate() = Constants.EmptyDateValue
        ' Setting DeletedDate through the property has already set RecordIsDeleted to False before
        ' this save.
        result = pops.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ReActivateChildRecords(value, reActivateFromDeleteDate)
    End Sub

    ''' <summary>
    ''' Empty here, matching DeleteChildren, so reactivation stops at this record. The value and
    ''' cut-off date from ReActivateRecord are received but not used.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As DateTime)
        'Additional code to reactivate child records here
        'Always call the base version of this method for cascade reactivation
        ' by deleted date activation of children.
    End Sub


    Public Function PurchaseOrderSundryCostProducts() As IQueryable(Of PurchaseOrderSundryCostProduct)
        ' Returns every record matching a new filter, so the default DeletedDate parameter from
        ' the FilterArguments constructor applies.
        Return PurchaseOrderSundryCostProducts(New FilterArguments())
    End Function

    ''' <summary>
    ''' Runs OpenRecordSelect with the filter's conditions and wraps each row in a new instance that
    ''' shares this object's system arguments and transaction. The list comes back as an in-memory
    ''' IQueryable, so LINQ applied to the result runs over the loaded objects, not in SQL.
    ''' </summary>
    Private Function PurchaseOrderSundryCostProducts(ByVal filterArgs As IFilterArguments) As IQueryable(Of PurchaseOrderSundryCostProduct)
        Dim listObjects As List(Of PurchaseOrderSundryCostProduct) = New List(Of PurchaseOrderSundryCostProduct)
        Dim cacheRecord As PurchaseOrderSundryCostProduct
        Dim sqlSelect As String = FieldNames.OpenRecordSelect
        Dim sqlOrderBy As String = String.Empty

        Dim dataTable As DataTable
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In dataTable.Rows
            cacheRecord = New PurchaseOrderSundryCostProduct(mSysArgs, mDbTransaction)
            cacheRecord.OpenRecordByDataRow(row)
            listObjects.Add(cacheRecord)
        Next
        Return listObjects.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Two-column list query: the key plus the parent id aliased as the display column, ordered by
    ''' parent id through LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PurchaseOrderSundryCostProductId, PurchaseOrderSundryCostId As [Purchase Order Sundry Cost] FROM [dbo].[PurchaseOrderSundryCostProduct]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PurchaseOrderSundryCostId"


    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Web and mobile clients get the provider's table. Locally only the empty
        ' OptionalStringArgument form is supported, and any other value throws
        ' NotImplementedException before SQL is built; the WHERE text comes from the filter's
        ' parameters.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.MobileClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim dataTable As DataTable
                Dim sqlStr1, sqlOrderBy, sqlStr2, sWhere As String
                With filterArgs
                    Select Case filterArgs.OptionalStringArgument
                        Case ""
                            sqlStr1 = Me.LIST_SQL
                            sqlOrderBy = Me.LIST_SQL_ORDER_BY
                            sqlStr2 = ""
                        Case Else : Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                    End Select
                End With

                sWhere = CreateWhereFromArrayList(filterArgs)

                Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlStr1, sWhere, sqlOrderBy, sqlStr2)
                    dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
                Return dataTable
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        ' Combo lists use a LEFT OUTER JOIN to the parent table, so a product row whose parent row
        ' is missing is still listed with a null display value, ordered by parent id. The first
        ' empty sOrderBy is replaced in the supported case, and any other OptionalStringArgument
        ' throws.
        With filterArgs
            Dim sOrderBy As String
            Dim sSqlStr1 As String
            Dim sSqlStr2 As String
            Select Case filterArgs.OptionalStringArgument
                Case ""
                    sSqlStr2 = ""
                    sOrderBy = ""
                    sSqlStr1 = "SELECT  [dbo].[PurchaseOrderSundryCostProduct].PurchaseOrderSundryCostProductId As [ID], [dbo].[PurchaseOrderSundryCost].PurchaseOrderSundryCostId AS [Purchase Order Sundry Cost] FROM [dbo].[PurchaseOrderSundryCostProduct]  LEFT OUTER JOIN [dbo].[PurchaseOrderSundryCost] ON [dbo].[PurchaseOrderSundryCostProduct]." & Me.FieldNames.PurchaseOrderSundryCostId & " = [dbo].[PurchaseOrderSundryCost].PurchaseOrderSundryCostId"
                    sOrderBy = " ORDER BY dbo.PurchaseOrderSundryCost.PurchaseOrderSundryCostId ASC"
                Case Else : Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
            End Select

            Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
            Return FetchListForComboControl(filterArgs, sSqlStr1, sWhere, sOrderBy, sSqlStr2)
        End With
    End Function

    Public Overridable Overloads Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' Collects the mapped field names, starting from an empty array, and checks whether the
        ' row is unique within the given table on those fields.
        Dim fields(-1) As String
        fields = GetMappedFieldNames(fields)
        Return IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A Nothing filter becomes a new FilterArguments, so the default DeletedDate parameter
        ' still applies.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim sSqlStr1 As String
        Dim sSqlStr2 As String
        With filterArgs
            Select Case filterArgs.OptionalStringArgument
                Case ""
                    ' INNER JOINs to the parent and to Product mean only rows whose parent and
                    ' product both exist appear. The Product column shows ProductDescription,
                    ' columns carry display aliases, and the caller's orderBySql is passed through
                    ' unchanged.
                    sSqlStr1 = "SELECT " & "[dbo].[PurchaseOrderSundryCostProduct]." & "PurchaseOrderSundryCostProductId AS [ID], dbo.PurchaseOrderSundryCost.PurchaseOrderSundryCostId, dbo.PurchaseOrderSundryCost.PurchaseOrderSundryCostId AS [Purchase Order Sundry Cost], dbo.Product.ProductId, " & "dbo.Product.ProductDescription AS [Product], " & "[dbo].[PurchaseOrderSundryCostProduct]." & "Quantity AS [Quantity], " & "[dbo].[PurchaseOrderSundryCostProduct]." & "Rate AS [Rate], " & "[dbo].[PurchaseOrderSundryCostProduct]." & "DeletedDate AS [Deleted Date], " & "[dbo].[PurchaseOrderSundryCostProduct]." & "ConcurTimeStamp AS [Concur Time Stamp]" & " FROM [dbo].[PurchaseOrderSundryCostProduct]  INNER JOIN dbo.PurchaseOrderSundryCost ON [dbo].[PurchaseOrderSundryCostProduct].[" & Me.FieldNames.PurchaseOrderSundryCostId & "] = dbo.PurchaseOrderSundryCost.[" & Me.FieldNames.PurchaseOrderSundryCostId & "] INNER JOIN dbo.Product ON [dbo].[PurchaseOrderSundryCostProduct].[" & Me.FieldNames.ProductId & "] = dbo.Product.[" & Me.FieldNames.ProductId & "]"
                    sSqlStr2 = ""
                Case Else
                    Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
            End Select

            Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
            Return FetchList(filterArgs, sSqlStr1, sWhere, orderBySql, sSqlStr2)
        End With
    End Function

    'Retrieves values for Purchase Order Sundry Cost Products from a SharedProcedure
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        ' No fetch names are defined for local clients, so every name throws
        ' NotImplementedException; web and mobile clients pass the name on to the provider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.MobileClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
                'Here is where we add additional fetchnames later if required
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    'Used to perform complex database operations
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        ' Locally every method name is unsupported: errmsg is set and False is returned, with no
        ' exception.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.MobileClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        ' The DataSet overload follows the same pattern: the provider handles web and mobile
        ' calls, and locally any name fails with errMsg set.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.MobileClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsPurchaseOrderSundryCostProducts() As List(Of PurchaseOrderSundryCostProduct)
        ' Passes Nothing as the filter, unlike PurchaseOrderSundryCostProducts(), which passes a
        ' new FilterArguments carrying the default DeletedDate parameter.
        Return ListAsPurchaseOrderSundryCostProducts(Nothing)
    End Function

    Private Function ListAsPurchaseOrderSundryCostProducts(ByVal filterArgs As IFilterArguments) As List(Of PurchaseOrderSundryCostProduct)
        ' Loads rows the same way as PurchaseOrderSundryCostProducts but returns the List itself,
        ' so callers can add or remove items.
        Dim listObjects As List(Of PurchaseOrderSundryCostProduct) = New List(Of PurchaseOrderSundryCostProduct)
        Dim cacheRecord As PurchaseOrderSundryCostProduct
        Dim sqlSelect As String = FieldNames.OpenRecordSelect
        Dim sqlOrderBy As String = String.Empty

        Dim dataTable As DataTable
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In dataTable.Rows
            cacheRecord = New PurchaseOrderSundryCostProduct(mSysArgs, mDbTransaction)
            cacheRecord.OpenRecordByDataRow(row)
            listObjects.Add(cacheRecord)
        Next
        Return listObjects
    End Function

    Public Function ListAsPurchaseOrderSundryCostProductsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PurchaseOrderSundryCostProduct)
        ' Rows come from the base FetchListWithProperties for the requested property names. Each
        ' row is wrapped through OpenRecordByDataRow in a new instance that shares this object's
        ' system arguments and transaction.
        Dim listObjects As List(Of PurchaseOrderSundryCostProduct) = New List(Of PurchaseOrderSundryCostProduct)
        Dim dataTable As DataTable
        dataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        Dim cacheRecord As PurchaseOrderSundryCostProduct
        For Each row As DataRow In dataTable.Rows
            cacheRecord = New PurchaseOrderSundryCostProduct(mSysArgs, mDbTransaction)
            cacheRecord.OpenRecordByDataRow(row)
            listObjects.Add(cacheRecord)
        Next
        Return listObjects
    End Function

    '///<Summary>
    '///Methods to list, count and return list of values for dependent objects using a foreign key
    '///</Summary>

    Public Function PurchaseOrderSundryCostProductsByPurchaseOrderSundryCostId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of PurchaseOrderSundryCostProduct)
        'Returns records that existing only
        Dim filterArgs As New FilterArguments()
        ' DeletedDate is set with the >= operator against the caller's date and combined with
        ' parent key equality, on a filter whose constructor has already added a default
        ' DeletedDate parameter.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PurchaseOrderSundryCostId() = value
        Return PurchaseOrderSundryCostProducts(filterArgs)
    End Function
    Public Function ListAsDataTableByPurchaseOrderSundryCostId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        'Returns records that existing only
        Dim filterArgs As New FilterArguments()
        ' The same filter, returned as the two-column list table from ListAsDataTable.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PurchaseOrderSundryCostId() = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPurchaseOrderSundryCostProductsByPurchaseOrderSundryCostId(ByVal value As Integer, deletedDate As DateTime) As List(Of PurchaseOrderSundryCostProduct)
        'Returns records that existing only
        Dim filterArgs As New FilterArguments()
        ' The same filter, loaded into a List of objects.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PurchaseOrderSundryCostId() = value
        Return ListAsPurchaseOrderSundryCostProducts(filterArgs)
    End Function
    Public Function FetchListForComboControlByPurchaseOrderSundryCostId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        'Returns records that existing only
        Dim filterArgs As New FilterArguments()
        ' The same filter, run through the combo query with its LEFT OUTER JOIN.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PurchaseOrderSundryCostId() = value
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function PurchaseOrderSundryCostProductsByProductId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of PurchaseOrderSundryCostProduct)
        'Returns records that existing only
        Dim filterArgs As New FilterArguments()
        ' The same pair of conditions, keyed on ProductId instead of the parent id.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId() = value
        Return PurchaseOrderSundryCostProducts(filterArgs)
    End Function
    Public Function ListAsDataTableByProductId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        'Returns records that existing only
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId() = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPurchaseOrderSundryCostProductsByProductId(ByVal value As Integer, deletedDate As DateTime) As List(Of PurchaseOrderSundryCostProduct)
        'Returns records that existing only
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId() = value
        Return ListAsPurchaseOrderSundryCostProducts(filterArgs)
    End Function
    Public Function FetchListForComboControlByProductId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        'Returns records that existing only
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId() = value
        Return FetchListForComboControl(filterArgs)
    End Function

    '///<Summary>
    '///Methods to list, count and return list of values for records that do not have a foreign key
    '///</Summary>

    Public Function PurchaseOrderSundryCostProductsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PurchaseOrderSundryCostProduct)
        'Returns records that existing only
        Dim filterArgs As New FilterArguments()
        ' Only the DeletedDate >= condition is set, with no key condition.
        filterArgs.DeletedDate(">=") = value
        Return PurchaseOrderSundryCostProducts(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        'Returns records that existing only
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsPurchaseOrderSundryCostProductsByDeletedDate(ByVal value As DateTime) As List(Of PurchaseOrderSundryCostProduct)
        'Returns records that existing only
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsPurchaseOrderSundryCostProducts(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        'Returns records that existing only
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    '///<Summary>
    '///Methods to return record count for  related tables
    '///</Summary>
    Public Function RecordCountByPurchaseOrderSundryCostId(ByVal value As Integer, deletedDate As DateTime) As Integer
        'Returns records that existing only
        Dim filterArgs As New FilterArguments()
        ' Counts the rows under one parent that pass the same DeletedDate >= condition, using the
        ' base RecordCount.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PurchaseOrderSundryCostId() = value
        Return RecordCount(filterArgs)
    End Function
    Public Function RecordCountByProductId(ByVal value As Integer, deletedDate As DateTime) As Integer
        'Returns records that existing only
        Dim filterArgs As New FilterArguments()
        ' The same count, keyed on ProductId.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId() = value
        Return RecordCount(filterArgs)
    End Function

    '///<Summary>
    '///Methods to return record count for records without foreign keys
    '///</Summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        'Returns records that existing only
        Dim filterArgs As New FilterArguments()
        ' Counts rows by the DeletedDate >= condition alone.
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function


    '//Constructors. You may add more constructors that are not listed below if they are required
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' The transaction overloads let objects created during a save share one DbTransaction; the
        ' lazy properties and list methods pass mDbTransaction on to every object they create.
        MyBase.New(sysArgs, transaction)
    End Sub
    'NewCommon() prepares the Meta tables ready for a new object.
    'The constructor may be called multiple times when an object is reused.
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        ' ClassNameAsWords supplies the class name used in the DeleteRecord and lazy-load error
        ' messages. UsesDeletedDate tells the base class that this table marks deletion through
        ' DeletedDate.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText   'This sets the default class description
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Typed wrapper over the base filter list. Each property stores a condition on one column of
    ''' TABLE_NAME with an operator that defaults to "=", and each getter returns 0,
    ''' DateTime.MinValue or Nothing when no condition is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments
        Public Sub New()
            MyBase.New()
            ' Every new filter carries the default DeletedDate parameter, so methods that start
            ' from a fresh filter pass it on without adding it themselves.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        '/// <summary>
        '///The Id property can be used rather than the full TableNameText.FieldNames.FieldName
        '/// </summary>
        '/// <param name="arithOperator"></param>
        '/// <value></value>
        '/// <returns></returns>
        '/// <remarks></remarks>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PurchaseOrderSundryCostProductId", 0)
            End Get
            Set(ByVal Value As Integer)
                ' Setting Id(">") = 100 registers PurchaseOrderSundryCostProductId with operator
                ' ">" and the Int32 value 100.
                SetFilter(TABLE_NAME, "PurchaseOrderSundryCostProductId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PurchaseOrderSundryCostId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, Value, arithOperator)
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

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Rate", 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "Rate", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Registers a from-to range on DeletedDate through SetDateRange rather than a single
            ' operator.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As [Byte]()
            Get
                Return GetFilterValue(Of [Byte]())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As [Byte]())
                ' This binary condition is what IsTimeStampCurrent uses to match the stored row
                ' version.
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.[Binary], Value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column name constants shared by the SQL builders, the filters and mDataTableInit. Id and
    ''' PurchaseOrderSundryCostProductId hold the same text, so either one names the key.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PurchaseOrderSundryCostProductId"
        Public Const PurchaseOrderSundryCostProductId As String = "PurchaseOrderSundryCostProductId"
        Public Const PurchaseOrderSundryCostId As String = "PurchaseOrderSundryCostId"
        Public Const ProductId As String = "ProductId"
        Public Const Quantity As String = "Quantity"
        Public Const Rate As String = "Rate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Shared Function ToArray() As String()
            ' The order matches OpenRecordSelect and the column order in mDataTableInit;
            ' InitDataRow and GetFieldNames both use this array.
            Return New String() {PurchaseOrderSundryCostProductId, PurchaseOrderSundryCostId, ProductId, Quantity, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
        ''' <summary>
        ''' GetOpenRecordSelect returns the same text, so a column change must be made in both
        ''' places.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PurchaseOrderSundryCostProductId, PurchaseOrderSundryCostId, ProductId, Quantity, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PurchaseOrderSundryCostProduct]"
    End Class

    '/// <summary>
    '/// Source Sql Statement to open a Purchase Order Sundry Cost Product record
    '/// </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PurchaseOrderSundryCostProductId, PurchaseOrderSundryCostId, ProductId, Quantity, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PurchaseOrderSundryCostProduct]"
    End Function

    '/// <summary>
    '/// Gets or sets the values of a record ie a datarow 
    '/// </summary>
    '/// <value></value>
    '/// <remarks></remarks>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Returns the row's values as a dictionary through DataRowToRecordData.
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' A Nothing row is created through NewData before any values are copied in.
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(Value, mDataRow)
            ' OldId is set to the copied key so a later update targets it. A key of 0 marks the
            ' record new, so the next save inserts, while 57 makes it update row 57.
            ' RecordIsDeleted is then derived from DeletedDate.
            Me.OldId = Me.ID
            mbIsNew = (CInt(mDataRow(Me.FieldNames.PurchaseOrderSundryCostProductId)) = 0)
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    'InitDataTable() is used to define the columns and types of the datatable. Typed datasets
    'allow you to do this through the IDE but it does not always work in this framework.
    'You may modify this method as it will not be overwritten by the Metabuilder.
    Protected Overrides Sub mDataTableInit()
        ' Defines the in-memory columns and defaults for new rows. Keys and amounts start at 0,
        ' but ProductId starts at -1, which the Product property answers with AddNew instead of a
        ' query. DeletedDate starts at EmptyDateValue, so a new row is active, and CreatedDateTime
        ' has no default until AddNew or a load fills it.
        mDataTable = New DataTable
        With mDataTable
            Dim dc As DataColumn
            dc = New DataColumn(Me.FieldNames.PurchaseOrderSundryCostProductId, GetType(System.Int32))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(Me.FieldNames.PurchaseOrderSundryCostId, GetType(System.Int32))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(Me.FieldNames.ProductId, GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            dc = New DataColumn(Me.FieldNames.Quantity, GetType(System.Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(Me.FieldNames.Rate, GetType(System.Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn(Me.FieldNames.DeletedDate, GetType(System.DateTime))
            dc.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dc)
            dc = New DataColumn(Me.FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(dc)
            dc = New DataColumn(Me.FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            ' A Nothing default leaves the timestamp as DBNull, which ConcurTimeStamp reads back
            ' as Nothing until a load or an insert supplies the bytes.
            dc.DefaultValue = Nothing
            .Columns.Add(dc)
        End With
    End Sub
    ''' <summary>
    ''' Used to fetch Sundry Cost Data for PurcahseOrders for Product Transfers
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchPurchaseOrderSundryCostData(Optional poSundryCostTypeIds As List(Of Integer) = Nothing, Optional purchaseOrderId As Integer = Nothing) As DataTable
        ' Returns one row per sundry cost joined to its purchase order and sundry cost type, with
        ' inwards receipt, charge method, quantity and price per unit, optionally narrowed by an
        ' id list and a purchase order. It queries other tables directly and does not use this
        ' object's row.
        Dim dataTable As DataTable

        ' The INNER JOINs leave out a sundry cost whose purchase order or sundry cost type row is
        ' missing.
        Dim selectSql = "SELECT PurchaseOrderSundryCost.PurchaseOrderSundryCostId, PurchaseOrderSundryCost.SundryCostTypeId, PurchaseOrder.PurchaseOrderId, PurchaseOrder.InwardsReceiptId, SundryCostType.ChargeMethodId, PurchaseOrderSundryCost.Quantity, PurchaseOrderSundryCost.PricePerUnit FROM PurchaseOrderSundryCost INNER JOIN PurchaseOrder ON PurchaseOrderSundryCost.PurchaseOrderId = PurchaseOrder.PurchaseOrderId INNER JOIN SundryCostType ON PurchaseOrderSundryCost.SundryCostTypeId = SundryCostType.SundryCostTypeId"

        Dim orderByClause = ""
        Dim filterArgs As New PurchaseOrderSundryCost.FilterArguments()
        ' A Nothing or empty list adds no IN condition, so every sundry cost passes this step.
        If poSundryCostTypeIds IsNot Nothing AndAlso poSundryCostTypeIds.Count > 0 Then
            ' Reading TableName through the PurchaseOrderSundryCost property runs its lazy getter,
            ' which may create or open the parent object for this record's
            ' PurchaseOrderSundryCostId, and throws ApplicationException if that open fails.
            filterArgs.AddParameter(Me.PurchaseOrderSundryCost.TableName, DISPLAY_FIELDNAME, DbType.Int32, poSundryCostTypeIds, "IN")
        End If
        ' An Integer compared with Nothing is compared with 0, so purchaseOrderId 0, the default,
        ' adds no purchase order filter, while 77 adds PurchaseOrderId = 77.
        If purchaseOrderId <> Nothing Then
            filterArgs.AddParameter("[dbo].[PurchaseOrder]", "PurchaseOrderId", DbType.Int32, purchaseOrderId, "=")
        End If

        Dim whereSQL As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The WHERE text and the filter's parameters go to CreateCommand with empty order-by and
        ' trailing SQL, so the row order is whatever the database returns.
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSQL, "", "")
            dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Return dataTable
    End Function

End Class
