' Maps one row of the [dbo].[SupplierToPalletType] link table, which pairs a supplier id with a
' pallet type id, onto a business object whose values live in the single DataRow mDataRow
' inherited from BaseBusinessClass. The properties read and write that row. SaveRecord,
' DeleteRecord and the fetch methods either hand the object to mSysArgs.DalvaVanProvider when the
' client type is FatClient or Console, or otherwise run SQL directly on the base class's database
' object and transaction. A save validates, runs an INSERT or a timestamp-guarded UPDATE, then
' copies the new id and timestamp back into the row and sets OldId, which later updates and
' timestamp checks key on. The nested FilterArguments class builds the WHERE conditions for every
' query, and FieldNames supplies the column names.
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Imports Torvovia.Core

<System.Runtime.Serialization.DataContractAttribute()>
Public Class SupplierToPalletType
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Serves both as the display and find member and as the literal SupplierId column name in the
    ''' INSERT, the parameters and the filters, so changing its value changes the SQL column these
    ''' statements address.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SupplierId"
    Public Const ClassNameToText As String = "Supplier To Pallet Type"
    ''' <summary>
    ''' Bracketed, schema-qualified table name that is used both in SQL text and as the table key
    ''' passed to every FilterArguments SetFilter call.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[SupplierToPalletType]"


    ''' <summary>
    ''' When True, ValidateRecordUsingDatabase skips the duplicate-pair count, but only for a new
    ''' record; saves of existing records still run it.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Cached related records built lazily by the Supplier and PalletType properties and reloaded
    ''' whenever the stored id no longer matches the cached record's ID.
    ''' </summary>
    Private _supplier As Supplier
    Private _palletType As PalletType
    '
    ' Query data
    '
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Default list query for ListAsDataTable; SupplierId is returned under the column alias
    ''' [Supplier], so callers reading the result table must use that alias.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SupplierToPalletTypeId, SupplierId As [Supplier], PalletTypeId FROM [dbo].[SupplierToPalletType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SupplierId"

    ''' <summary>
    ''' Gives base-class code a filter object of this class's own type, so that any filter it builds
    ''' also carries the default deleted-date parameter added by the FilterArguments constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property named in a filter expression into its table column. Only the six names
    ''' listed are accepted, and any other name, for example the navigation property Supplier,
    ''' throws NotSupportedException. The name ID maps to the primary key column.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.SupplierToPalletTypeId
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "PalletTypeId" : Return FieldNames.PalletTypeId
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#Region "Custom Properties"
    ''' <summary>
    ''' Returns False for this type on every call.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Goes through UniqueDescription, which reads the Supplier and PalletType properties, so
    ''' calling ToString can open both related records from the database and can throw if either
    ''' open fails.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Joins the related supplier's description and the related pallet type's description. The
    ''' first separator check runs on an empty builder, so no leading comma is written. For example,
    ''' supplier text "Acme" and pallet type text "Euro" give "Acme, Euro". Reading this property
    ''' may load both related records.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim desc As New StringBuilder

            If desc.Length > 0 Then desc.Append(", ")
            desc.Append(Supplier.UniqueDescription)
            If desc.Length > 0 Then desc.Append(", ")
            desc.Append(PalletType.UniqueDescription)

            Return desc.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.SupplierToPalletTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.SupplierToPalletTypeId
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
    ''' Passes straight through to the base implementation.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ''' <summary>
    ''' Id is the primary key field.
    ''' </summary>
    ''' <value>object value</value>
    ''' <returns>object</returns>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key is reported as 0, the value that OpenRecord and the RecordData setter
            ' both treat as "no record".
            If IsDBNull(mDataRow(FieldNames.SupplierToPalletTypeId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.SupplierToPalletTypeId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so the getter above returns 0
            ' afterwards.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.SupplierToPalletTypeId) = DBNull.Value
            Else
                mDataRow(FieldNames.SupplierToPalletTypeId) = Value
            End If
        End Set
    End Property

    <DisplayName("Supplier"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), Required(errormessage:="Supplier is required"), UIHint("DDLSuppliers"), RadListFilter(True, 0)>
    Public Property SupplierId() As Integer
        Get
            ' Reads the column named by DISPLAY_FIELDNAME. A new row holds the column default of
            ' -1 until a supplier is chosen, and ValidateRecord rejects that value.
            Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the Supplier record that matches SupplierId on demand and reuses the cached object
    ''' while the ids still agree, reloading it when SupplierId changes.
    ''' </summary>
    Public ReadOnly Property Supplier As Supplier
        Get
            ' The first access creates a blank Supplier on the same system arguments and
            ' transaction, so that the ID comparison below has something to compare against.
            If _supplier Is Nothing Then
                _supplier = New Supplier(mSysArgs, mDbTransaction)
                _supplier.AddNew()
            End If

            With _supplier
                If CType(.ID, Integer) <> SupplierId Then
                    ' -1 is the unset default from mDataTableInit. In that case the cached object
                    ' is reset to a blank record rather than opened.
                    If SupplierId = -1 Then
                        .AddNew()
                    Else
                        Dim OpenResult As IMethodResult = .OpenRecord(SupplierId)
                        If OpenResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared so the next access retries the open. The With
                            ' block has already evaluated _supplier, so .ClassNameAsWords in the
                            ' message still refers to the object whose open failed.
                            _supplier = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", OpenResult.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _supplier
        End Get
    End Property

    <DisplayName("Pallet Type"), RadPropertyKey(TABLE_NAME, FieldNames.PalletTypeId), Required(errormessage:="Pallet Type is required"), UIHint("DDLPalletTypes"), RadListFilter(True, 0)>
    Public Property PalletTypeId() As Integer
        Get
            ' Like SupplierId, this holds -1 until set, and a direct cast of a DBNull value would
            ' throw InvalidCastException.
            Return CType(mDataRow(FieldNames.PalletTypeId), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.PalletTypeId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy-load and refresh rules as Supplier, keyed on PalletTypeId: -1 gives a blank
    ''' record, any other mismatch reopens the record, and a failed open clears the cache and throws
    ''' ApplicationException.
    ''' </summary>
    Public ReadOnly Property PalletType As PalletType
        Get
            If _palletType Is Nothing Then
                _palletType = New PalletType(mSysArgs, mDbTransaction)
                _palletType.AddNew()
            End If

            With _palletType
                If CType(.ID, Integer) <> PalletTypeId Then
                    If PalletTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim OpenResult As IMethodResult = .OpenRecord(PalletTypeId)
                        If OpenResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _palletType = Nothing
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", OpenResult.ErrorMessage))
                        End If
                    End If
                End If
            End With
            Return _palletType
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), DisplayName("Deleted Date")> _
    Public Property DeletedDate() As DateTime
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), DateTime)
        End Get
        Set(ByVal value As DateTime)
            ' Nothing for a DateTime is DateTime.MinValue. It is normalised to
            ' Constants.EmptyDateValue, so "not deleted" is always stored as that one sentinel.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If

            ' RecordIsDeleted is kept in step with the date, so setting any value other than the
            ' sentinel marks the object deleted.
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), DisplayName("Created Date Time")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' A DBNull creation time is returned as Nothing, which is DateTime.MinValue, rather
            ' than throwing on the cast.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), DateTime)
            End If
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), DisplayName("Concur Time Stamp"), UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            ' The stored value is sent back as the InputOutput @ConcurTimeStamp parameter on
            ' update, which the UPDATE's WHERE clause must match.
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Resets the object to an unsaved record: OldId 0 and mbIsNew make the next SaveRecord run an
    ''' INSERT. CreatedDateTime comes from the local clock (Date.Now), not the server, and it is the
    ''' column the INSERT statement leaves out.
    ''' </summary>
    Public Overrides Sub AddNew()
        MyBase.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now

        ' DeletedDate is set to the "not deleted" sentinel so that RecordIsDeleted and the
        ' deleted-date filters treat the new row as live.
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy by zeroing the id and OldId while keeping
    ''' SupplierId and PalletTypeId. Because the pair is unchanged, ValidateRecordUsingDatabase will
    ''' report "Record already exists" on save unless one of the two ids is changed first or
    ''' SkipDbUniquesness is set.
    ''' </summary>
    Public Overrides Sub Clone()
        MyBase.mbIsNew = True
        Me.OldId = 0
        Me.mDataRow(FieldNames.SupplierToPalletTypeId) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without a query. Any other value is cast to Integer, and a
    ''' value that cannot convert throws, before the check by primary key.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean

        If IsDBNull(value) Then
            Return False
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CType(value, Integer)
        End With

        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A throwaway instance supplies a fresh row from its own table, and the base overload uses
    ''' that row with the FieldNames list to initialise the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim tempObj As New SupplierToPalletType(Me.mSysArgs, Me.mDbTransaction)
        Dim dr As DataRow = tempObj.mDataTable.NewRow
        InitDataRow(dataRow, dr, FieldNames.ToArray)
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return GetIdByCode(Of Integer)(value)
    End Function
    ''' <summary>
    ''' The field order here matches the column order built in mDataTableInit.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        ' Comparing an Integer with Nothing tests for 0, and Nothing itself converts to 0. So
        ' OpenRecord(0) or OpenRecord(Nothing) fails straight away without querying.
        If CType(value, Integer) = Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If

        Dim sFilterParam As New FilterArguments
        With sFilterParam
            .ClearFilterParameters()
            .Id() = CType(value, Integer)
        End With
        ' The filter object also carries the default deleted-date parameter from its constructor,
        ' in addition to the id condition.
        Return OpenRecordByFilterArguments(sFilterParam)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the link by its natural key, the (SupplierId, PalletTypeId) pair, rather than by the
    ''' identity id, using "=" on both columns.
    ''' </summary>
    Function OpenRecordBySupplierIdPalletTypeId(supplierId As Integer, palletTypeId As Integer) As IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SupplierId("=") = supplierId
            .PalletTypeId("=") = palletTypeId
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function
    ''' <summary>
    ''' Tests for the pair with the same filter shape as OpenRecordBySupplierIdPalletTypeId, without
    ''' loading the row.
    ''' </summary>
    Function RecordExistsForSupplierIdPalletTypeId(supplierId As Integer, palletTypeId As Integer) As Boolean

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SupplierId("=") = supplierId
            .PalletTypeId("=") = palletTypeId
        End With
        Return RecordExists(filterArgs)

    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function
    ''' <summary>
    ''' Saves the current row. FatClient and Console clients defer to the data provider. Other
    ''' clients validate, write SQL directly, and copy the database-generated id and timestamp back.
    ''' Returns DataProviderFailure, validation errors, TimeStampNotCurrent or Success.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim SaveResult As IMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction

        ' The action is chosen before the save because mbIsNew is cleared afterwards. The same
        ' value is used for the audit entry and the broadcast.
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.create
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.save
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatClient, ISystemArguments.ClientTypeIndex.Console
                '
                ' Pass the code to through to the Data Provider
                '
                Dim Result As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, Result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, Me.ID)
                    End If
                    Result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    Result.Result = IMethodResult.MethodResultStatus.DataProviderFailure
                End If
                Return Result

            Case Else

                ' Cleared at the start of every direct save, so only a concurrency miss in this
                ' call leaves it True.
                ReOpenRequired = False

                ' The field checks run first, then the database checks for a duplicate pair and a
                ' stale timestamp, and all errors are returned together. With no errors and no
                ' changes, the save succeeds without touching the database.
                Dim err As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(err)
                If err.Count > 0 Then
                    Return New MethodResult(err)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    Dim Update As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE's WHERE clause includes the timestamp, so 0 affected rows means
                    ' another user changed or removed the row after it was loaded. ReOpenRequired
                    ' signals that the object must be reloaded.
                    If (Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, Update)) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.TimeStampNotCurrent)
                    End If

                    If mbIsNew Then
                        ' Only an insert needs the id copied back. The insert batch sets the
                        ' ReturnId output parameter from SCOPE_IDENTITY().
                        mDataRow(FieldNames.SupplierToPalletTypeId) = CType(mDb.GetParameterValue(Update, "ReturnId"), Integer)
                    End If

                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' The refreshed timestamp is kept so that the next update's WHERE clause
                        ' and IsTimeStampCurrent match the row as it is now stored.
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(Update, "ConcurTimeStamp")
                    End If

                    SaveRecordAudit(zalbeRexAction)

                    ' The row's changes are accepted only after the write and the audit have
                    ' succeeded. Any exception before this point leaves the row's pending changes
                    ' in place and is returned as a failed MethodResult.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, Me.ID)
                    End If
                    ' OldId now holds the saved id, so the next UPDATE targets this row through
                    ' @WhereId and the next timestamp check looks up the right record.
                    Me.OldId = Me.ID
                    mbIsNew = False
                    SaveResult.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    SaveResult = New MethodResult("Error Saving Supplier To Pallet Type", ex)

                End Try

                Return SaveResult
        End Select

    End Function

    ''' <summary>
    ''' Syncs the link rows for one parent from a checked-list control. parentObjectTypeName says
    ''' which side the parent is: "Supplier" or "PalletType". Each checked id gets a link if missing
    ''' and each unchecked id has its link removed. For example, parent Supplier 7, checked {3,5}
    ''' and unchecked {9} ensure (7,3) and (7,5) exist and delete (7,9).
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, _
                                                  parentId As Object, checkedValues() As Object, _
                                                  unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatClient, ISystemArguments.ClientTypeIndex.Console
                '
                ' Pass the code to through to the Data Provider
                '
                Dim Result As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, Result.ErrorMessage) Then
                    Result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    Result.Result = IMethodResult.MethodResultStatus.DataProviderFailure
                End If
                Return Result

            Case Else

                ' parentId and every list value must convert to Integer; a conversion failure
                ' throws here and is not turned into a MethodResult.
                Dim parentIdInt As Integer = CType(parentId, Integer)

                Dim filterArgs As New FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim eachIdInt As Integer = CType(checkedValues(i), Integer)
                        ' The one filter object is reused for every id, so it is cleared before
                        ' each pair is set.
                        .ClearFilterParameters()

                        Select Case parentObjectTypeName

                            Case "Supplier"
                                .SupplierId = parentIdInt
                                .PalletTypeId = eachIdInt

                            Case "PalletType"
                                .PalletTypeId = parentIdInt
                                .SupplierId = eachIdInt

                        End Select

                        ' Inserting reuses this object: AddNew replaces mDataRow, so whatever
                        ' record the object held before the call is gone afterwards. Events are
                        ' not broadcast for these inserts.
                        If Not RecordExists(filterArgs) Then
                            Me.AddNew()
                            Me.SupplierId = .SupplierId()
                            Me.PalletTypeId = .PalletTypeId()
                            Dim saveResult As IMethodResult = Me.SaveRecord(False)
                            ' The first failed save stops the whole sync. Links already inserted
                            ' in earlier iterations stay written.
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then Return saveResult

                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim eachIdInt As Integer = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()

                        Select Case parentObjectTypeName

                            Case "Supplier"
                                .SupplierId = parentIdInt
                                .PalletTypeId = eachIdInt

                            Case "PalletType"
                                .PalletTypeId = parentIdInt
                                .SupplierId = eachIdInt
                        End Select

                        If Me.RecordExists(filterArgs) Then
                            ' EnforceDelete is set before the filtered delete and stays set on
                            ' this object after the method returns.
                            EnforceDelete = True
                            Dim d = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If d.Result <> IMethodResult.MethodResultStatus.Success Then Return d
                        End If
                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

    End Function
#End Region

#Region " Save/Create/Update Routines"

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Chooses the statement by mbIsNew but the parameter directions by bIsInsert. SaveRecord
    ''' passes mbIsNew for both, so the two agree there.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As Common.DbCommand
        '
        ' Route call to either the Insert or Update SQL code
        '
        Dim cDbCommand As Common.DbCommand

        If mbIsNew Then
            cDbCommand = CreateInsertDbCommand(myDb)
        Else
            cDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, cDbCommand, bIsInsert)

        Return cDbCommand
    End Function
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Common.DbCommand
        Dim Q As New StringBuilder
        Q.Append("INSERT INTO [dbo].[SupplierToPalletType](")
        Q.Append(DISPLAY_FIELDNAME)
        Q.Append(", ")
        Q.Append(FieldNames.PalletTypeId)
        Q.Append(", ")
        Q.Append(FieldNames.DeletedDate)
        Q.Append(") VALUES(")
        Q.Append(" @")
        Q.Append(DISPLAY_FIELDNAME)
        Q.Append(", @")
        Q.Append(FieldNames.PalletTypeId)
        Q.Append(", @")
        Q.Append(FieldNames.DeletedDate)
        ' SCOPE_IDENTITY() returns the identity created by this batch's INSERT, and the same value
        ' is used to find the new row and read its timestamp.
        Q.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplierToPalletType] WHERE ")
        Q.Append(FieldNames.SupplierToPalletTypeId)
        Q.Append("= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(Q.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As Common.DbCommand
        Dim Q As New StringBuilder
        Q.Append("UPDATE [dbo].[SupplierToPalletType] SET ")
        Q.Append(SaveRecordUpdateSQLGet)
        Q.Append(" WHERE ")
        Q.Append(FieldNames.SupplierToPalletTypeId)
        Q.Append(" = @WhereId AND ")
        Q.Append(FieldNames.ConcurTimeStamp)
        Q.Append(" = @")
        Q.Append(FieldNames.ConcurTimeStamp)
        Q.Append("; SELECT @ReturnId=@WhereId, @")
        Q.Append(FieldNames.ConcurTimeStamp)
        Q.Append(" = ConcurTimeStamp FROM [dbo].[SupplierToPalletType] WHERE ")
        Q.Append(FieldNames.SupplierToPalletTypeId)
        Q.Append("=@WhereId")
        With myDb

            Dim UpdateDbCommand As Common.DbCommand = .GetSqlStringCommand(Q.ToString())
            '
            ' Add WhereId and TimeStamp parameters
            '
            .AddInParameter(UpdateDbCommand, "WhereId", DbType.Int32, Me.OldId)

            Return UpdateDbCommand

        End With
    End Function
    ''' <summary>
    ''' Adds the three data parameters plus the timestamp and ReturnId parameters that both SQL
    ''' batches reference. The cast to SqlClient.SqlCommand means the command must come from a SQL
    ''' Server database, and any other provider fails here with InvalidCastException.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As Common.DbCommand, ByVal bIsInsert As Boolean)
        '
        ' Add parameters for data fields
        '
        With myDb
            .AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, SupplierId)
            .AddInParameter(myDbCommand, FieldNames.PalletTypeId, DbType.Int32, PalletTypeId)
            .AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

            '
            ' Add specific parameters
            '
            Dim TimeStampParameter As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            ' On insert the timestamp is only read back. On update it also carries the loaded
            ' value that the WHERE clause compares against.
            If bIsInsert Then
                TimeStampParameter.Direction = ParameterDirection.Output
            Else
                TimeStampParameter.Direction = ParameterDirection.InputOutput
                TimeStampParameter.Value = ConcurTimeStamp
            End If

            .AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
        End With

    End Sub
#End Region

#Region " Validation Methods "

    ''' <summary>
    ''' Field checks without a database call. An Integer compared with Nothing tests for 0, so both
    ''' 0 and the -1 column default count as missing. A new row left at its defaults therefore
    ''' yields two errors, one for the supplier and one for the pallet type.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim err As New List(Of IValidateRecordResult)
        If SupplierId = Nothing OrElse SupplierId = -1 Then
            err.Add(New ValidateRecordResult(FieldNames.SupplierId, "Supplier must be specified."))
        End If
        If PalletTypeId = Nothing OrElse PalletTypeId = -1 Then
            err.Add(New ValidateRecordResult(FieldNames.PalletTypeId, "Pallet Type must be specified."))
        End If

        Return err
    End Function

    ''' <summary>
    ''' Adds database errors to the list. A duplicate (SupplierId, PalletTypeId) pair on another row
    ''' and a stale timestamp are each reported.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' The check is skipped only when SkipDbUniquesness is set and the record is new; in every
        ' other case it runs.
        If Not (SkipDbUniquesness And IsNew) Then
            Dim filterArgs As New FilterArguments
            filterArgs.SupplierId("=") = SupplierId
            filterArgs.PalletTypeId("=") = PalletTypeId
            ' Excluding the row's own id lets an existing record be re-saved unchanged. A new
            ' record has id 0, so any stored row with the same pair counts.
            filterArgs.Id("<>") = CInt(ID)
            Dim Tally As Integer
            ' The count goes through FilterArguments, which also holds its constructor's default
            ' deleted-date parameter. The warning text points at deleted rows, which can still
            ' block a new pair.
            Using dbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(" & FieldNames.SupplierToPalletTypeId & ") AS Tally FROM [dbo].[SupplierToPalletType] ")
                Tally = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCommand, 0)
            End Using
            If Tally > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.SupplierToPalletTypeId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Compares the stored timestamp of the row with id OldId against this object's ConcurTimeStamp
    ''' through the base overload. A new object has OldId 0.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CType(Me.OldId, Integer)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)

    End Function
#End Region

#Region " Deletion Methods "

    ''' <summary>
    ''' Deletes the record with the given id and returns a MethodResult rather than throwing. An id
    ''' boxed as Integer 0 fails at once. value must not be Nothing, because value.Equals is called
    ''' on it first.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        '
        ' Ensure we either have a Id or Unique Code
        '
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " record where " & FieldNames.SupplierToPalletTypeId & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatClient, ISystemArguments.ClientTypeIndex.Console
                '
                ' Pass the code to through to the Data Provider
                '
                Dim Result As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, Result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If
                    Result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    Result.Result = IMethodResult.MethodResultStatus.DataProviderFailure
                End If
                Return Result

            ' On the direct path the record is opened first, which loads it into this object. It
            ' is then checked with DeleteRecordOK, its children are removed, and finally the row
            ' is deleted by primary key.
            Case Else
                Try
                    Dim Result As IMethodResult = OpenRecord(value)

                    ' When the opened row's DeletedDate is already before the server's current
                    ' date and EnforceDelete is off, the call reports Success without running any
                    ' delete.
                    If Result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If Result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return Result
                    End If

                    '
                    ' Check we can delete the object
                    '
                    Result = DeleteRecordOK(value, True)
                    If Result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return Result
                    End If

                    Result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If Result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return Result
                    End If

                    Dim deleteFilterArgs As New FilterArguments()
                    With deleteFilterArgs
                        .ClearFilterParameters()
                        .Id() = CType(value, Integer)
                    End With
                    '
                    ' Ok to delete
                    '
                    Using deleteDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(deleteFilterArgs)
                        ' The affected row count is not checked. Success is reported once the
                        ' command runs without an exception.
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteDbCommand)
                    End Using
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    Dim sqlException As SqlClient.SqlException = TryCast(ex, SqlClient.SqlException)
                    If Not sqlException Is Nothing Then
                        ' SQL Server error 547 is a constraint conflict, such as another table
                        ' still referencing this row. It is turned into the application's
                        ' foreign-key message instead of the raw SQL text.
                        If sqlException.Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Supplier To Pallet Type' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. FatClient and Console clients ask the data provider,
    ''' which fills the error and warning text. Otherwise the result follows these checks in order:
    ''' any error text means Failure, ignoreWarnings means Success, any warning text returns the
    ''' result unchanged, and everything else is Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim LocalResult As New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatClient, ISystemArguments.ClientTypeIndex.Console
                '
                ' Pass the code to through to the Data Provider
                '
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, LocalResult.ErrorMessage, LocalResult.WarningMessage, ignoreWarnings) Then
                    LocalResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    LocalResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return LocalResult

            Case Else
                Dim sClassNameGet As String = ClassNameAsWords

                ' This path sets EnforceDelete as a side effect, which affects DeleteRecord's
                ' early-return check and GetDeleteFilterArguments on later calls.
                EnforceDelete = True

                If Len(LocalResult.ErrorMessage) > 0 Then
                    Return LocalResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(LocalResult.WarningMessage) > 0 Then
                    Return LocalResult
                Else
                    LocalResult.Result = IMethodResult.MethodResultStatus.Success
                    Return LocalResult
                End If

        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base overload receives a new instance built from mSysArgs alone, so the transaction
        ' held by this object is not passed on to it.
        Return DeleteRecordsByIds(New SupplierToPalletType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The new filter still holds the default deleted-date parameter added by the
        ' FilterArguments constructor. Events are not broadcast and warnings are not ignored.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' This table has no child tables of its own, so the method reports Success without doing
    ''' anything.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Supplier To Pallet Type", ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a new filter, cleared first when EnforceDelete is set. Otherwise it keeps the
    ''' default deleted-date parameter its constructor adds.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim sFilterParameters As New FilterArguments
        If EnforceDelete Then
            sFilterParameters.ClearFilterParameters()
        End If
        Return sFilterParameters
    End Function

    ''' <summary>
    ''' Removes every link for one supplier, for example before the supplier itself is removed,
    ''' going through the base filtered delete.
    ''' </summary>
    Public Function DeleteRecordsBySupplierId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.SupplierId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPalletTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs = GetDeleteFilterArguments()
        filterArgs.PalletTypeId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Reopens a soft-deleted record on a separate instance, clears its DeletedDate and saves it.
    ''' It then hands ReActivateChildRecords a cut-off one minute earlier than the old deleted date.
    ''' For example, a row deleted at 10:30 passes 10:29. Open or save failures throw
    ''' ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Return

        Dim ReActivateObject As New SupplierToPalletType(mSysArgs, mDbTransaction)
        Dim Result As IMethodResult = ReActivateObject.OpenRecord(value)
        If Result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(Result.ErrorMessage)
        End If

        Dim deletedDate As Date = ReActivateObject.DeletedDate.AddMinutes(-1)
        ReActivateObject.DeletedDate = Constants.EmptyDateValue

        Result = ReActivateObject.SaveRecord
        If Result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(Result.ErrorMessage)
        Else
            ReActivateChildRecords(value, deletedDate)
        End If
    End Sub

    ''' <summary>
    ''' Does nothing because this type has no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

#End Region

#Region " Fetch Methods "

    ''' <summary>
    ''' Returns every record that passes a default filter, as fully loaded objects.
    ''' </summary>
    Public Function SupplierToPalletTypes() As IQueryable(Of SupplierToPalletType)
        Return SupplierToPalletTypes(New FilterArguments())
    End Function
    ''' <summary>
    ''' Runs the select, then builds one object per row on the same transaction and loads it with
    ''' OpenRecordByDataRow. AsQueryable wraps an in-memory array, so later LINQ operators run in
    ''' memory, not as SQL.
    ''' </summary>
    Private Function SupplierToPalletTypes(filterArgs As IFilterArguments) As IQueryable(Of SupplierToPalletType)
        '
        ' Fetch Records
        '
        Dim resultList As New List(Of SupplierToPalletType)
        Dim datTable As DataTable
        Const sListSql As String = "SELECT  SupplierToPalletTypeId, SupplierId, PalletTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplierToPalletType]"
        Dim orderBySql As String = String.Empty

        Using dbCommand As Common.DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sListSql, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Dim [single] As SupplierToPalletType
        For Each datRow As DataRow In datTable.Rows
            [single] = New SupplierToPalletType(mSysArgs, mDbTransaction)
            [single].OpenRecordByDataRow(datRow)
            resultList.Add([single])
        Next

        Return resultList.ToArray.AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function
    ''' <summary>
    ''' FatClient and Console clients get the table from the data provider. Otherwise only an empty
    ''' OptionalStringArgument is accepted, which selects LIST_SQL ordered by SupplierId, and any
    ''' other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatClient, ISystemArguments.ClientTypeIndex.Console
                '
                ' Pass the code to through to the Data Provider
                '
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                '
                ' Use SQL
                '
                Dim listSql As String
                Dim orderBySql As String
                Dim groupBySql As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        listSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text is built from the same filter object whose values CreateCommand
                ' binds, so conditions and parameters come from one source.
                Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)
                Using dbCommand As Common.DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, listSql, sWhere, orderBySql, groupBySql)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Returns id and supplier-description pairs for a combo box. The LEFT OUTER JOIN keeps links
    ''' whose supplier row is missing, with a null description. Only an empty OptionalStringArgument
    ''' is supported.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim listSql As String
        Dim OrderBySql As String
        Dim groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                OrderBySql = ""
                listSql = "SELECT  " & TABLE_NAME & "." & FieldNames.SupplierToPalletTypeId & " As [ID], [dbo].[Supplier].SupplierDescription AS [Supplier] FROM " & TABLE_NAME & " " & _
                                        " LEFT OUTER JOIN [dbo].[Supplier] ON " & TABLE_NAME & "." & FieldNames.SupplierId & " = [dbo].[Supplier].SupplierId"
                OrderBySql = " ORDER BY dbo.Supplier.SupplierDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim fieldSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, listSql, fieldSql, OrderBySql, groupBySql)
    End Function
    ''' <summary>
    ''' Checks whether row duplicates another row in datTable on the natural key (SupplierId,
    ''' PalletTypeId), after the names are mapped to the table's own column names.
    ''' </summary>
    Public Overridable Overloads Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFieldNames As String() = {DISPLAY_FIELDNAME, FieldNames.PalletTypeId}
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sOrderBy As String = String.Empty
        Return FetchList(filterArgs, sOrderBy)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with a default one. The INNER JOINs mean a link whose supplier
    ''' or pallet type row is missing does not appear in the result. The columns are given display
    ''' aliases such as [Pallet Type Code].
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New SupplierToPalletType.FilterArguments()
        End If

        Dim selectSql As String
        Dim groupBySql As String
        Dim whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT " & TABLE_NAME & "." & FieldNames.SupplierToPalletTypeId & " AS [ID], [dbo].[Supplier].SupplierId, [dbo].[Supplier].SupplierDescription AS [Supplier]" _
                & ", [dbo].[PalletType].PalletTypeID, [dbo].[PalletType].PalletTypeCode AS [Pallet Type Code]" _
                & ", [dbo].[PalletType].PalletTypeDescription AS [Pallet Type Description]" _
                & ", " & TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date]" _
                & ", " & TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" _
                & " FROM " & TABLE_NAME _
                & "  INNER JOIN dbo.[Supplier] ON " & TABLE_NAME & ".[SupplierId] = dbo.[Supplier].[SupplierId]" _
                & " INNER JOIN dbo.[PalletType] ON " & TABLE_NAME & ".[PalletTypeId] = dbo.[PalletType].[PalletTypeID]"
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return (FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql))
    End Function

    ''' <summary>
    ''' Non-provider clients support no fetch names at all, so every fetchName throws
    ''' SystemException naming this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatClient, ISystemArguments.ClientTypeIndex.Console
                '
                ' Pass the code to through to the Data Provider
                '
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Only the data-provider path can succeed. Other clients always get False, with errmsg naming
    ''' the unsupported method.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatClient, ISystemArguments.ClientTypeIndex.Console
                '
                ' Pass the code to through to the Data Provider
                '
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                End Select

        End Select

        Return False
    End Function
    ''' <summary>
    ''' Same rule as the string overload: only FatClient and Console clients reach the provider, and
    ''' every other client gets False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.FatClient, ISystemArguments.ClientTypeIndex.Console
                '
                ' Pass the code to through to the Data Provider
                '
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                End Select

        End Select

        Return False
    End Function
#End Region

#Region " List Methods"

    ''' <summary>
    ''' Passes Nothing as the filter, so the rows returned depend on how the base CreateCommand
    ''' treats a missing filter.
    ''' </summary>
    Public Function ListAsSupplierToPalletTypes() As List(Of SupplierToPalletType)
        Return ListAsSupplierToPalletTypes(Nothing)
    End Function

    ''' <summary>
    ''' Same load-per-row logic as SupplierToPalletTypes, but it returns a concrete List instead of
    ''' an in-memory queryable.
    ''' </summary>
    Private Function ListAsSupplierToPalletTypes(filterArgs As IFilterArguments) As List(Of SupplierToPalletType)
        Dim resultList As New List(Of SupplierToPalletType)
        Dim datTable As DataTable
        Const sListSql As String = "SELECT  SupplierToPalletTypeId, SupplierId, PalletTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplierToPalletType]"
        Dim orderBySql As String = String.Empty

        Using dbCommand As Common.DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sListSql, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Dim [single] As SupplierToPalletType
        For Each datRow As DataRow In datTable.Rows
            [single] = New SupplierToPalletType(mSysArgs, mDbTransaction)
            [single].OpenRecordByDataRow(datRow)
            resultList.Add([single])
        Next

        Return resultList
    End Function

    ''' <summary>
    ''' The ByX overloads below all combine an equality on the named column with DeletedDate &gt;=
    ''' deletedDate. For example, passing Date.Now keeps rows whose DeletedDate is now or later and
    ''' drops those deleted before now.
    ''' </summary>
    Public Function SupplierToPalletTypesBySupplierId(value As Integer, deletedDate As DateTime) As IQueryable(Of SupplierToPalletType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId() = value

        Return SupplierToPalletTypes(filterArgs)
    End Function

    ''' <summary>
    ''' Goes through ListAsDataTable, so FatClient and Console clients are served by the data
    ''' provider while other clients run LIST_SQL.
    ''' </summary>
    Public Function ListAsDataTableBySupplierId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId() = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplierToPalletTypesBySupplierId(value As Integer, deletedDate As DateTime) As List(Of SupplierToPalletType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId() = value

        Return ListAsSupplierToPalletTypes(filterArgs)
    End Function

    ''' <summary>
    ''' Filtered combo list for one supplier, with rows shaped by FetchListForComboControl as id and
    ''' supplier description.
    ''' </summary>
    Public Function FetchListForComboControlBySupplierId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId() = value

        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' The pallet-type variants mirror the supplier ones, swapping the equality onto PalletTypeId.
    ''' </summary>
    Public Function SupplierToPalletTypesByPalletTypeId(value As Integer, deletedDate As DateTime) As IQueryable(Of SupplierToPalletType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId() = value

        Return SupplierToPalletTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByPalletTypeId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId() = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplierToPalletTypesByPalletTypeId(value As Integer, deletedDate As DateTime) As List(Of SupplierToPalletType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId() = value

        Return ListAsSupplierToPalletTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByPalletTypeId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId() = value

        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Only the deleted-date bound is applied here, so all suppliers and pallet types are included.
    ''' </summary>
    Public Function SupplierToPalletTypesByDeletedDate(value As DateTime) As IQueryable(Of SupplierToPalletType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return SupplierToPalletTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplierToPalletTypesByDeletedDate(value As DateTime) As List(Of SupplierToPalletType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return ListAsSupplierToPalletTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " Count Methods "

    ''' <summary>
    ''' The count comes from the base RecordCount with the same filter shape as the matching list
    ''' methods.
    ''' </summary>
    Public Overloads Function RecordCountBySupplierId(value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId() = value

        Return RecordCount(filterArgs)

    End Function

    Public Overloads Function RecordCountByPalletTypeId(value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId() = value

        Return RecordCount(filterArgs)

    End Function

    ''' <summary>
    ''' Counts every link whose DeletedDate is on or after value, whatever its supplier or pallet
    ''' type.
    ''' </summary>
    Public Overloads Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return RecordCount(filterArgs)

    End Function

#End Region

#Region " Constructors "
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' ClassNameAsWords feeds the error messages in the Supplier and PalletType properties and in
    ''' DeleteRecord. UsesDeletedDate marks this type as soft-delete capable for the base class.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

#End Region

#Region " Data Methods "
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  SupplierToPalletTypeId, SupplierId, PalletTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplierToPalletType]"
    End Function

    ''' <summary>
    ''' Exposes the row as a dictionary and rebuilds the object's state from one. The setter is the
    ''' only place here besides SaveRecord that sets OldId, mbIsNew and RecordIsDeleted together.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' An object that has never been loaded gets an initial row before the copy.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)

            ' OldId is aligned with the loaded id so that the UPDATE's @WhereId and
            ' IsTimeStampCurrent target this row. An id of 0 marks the record as new.
            Me.OldId = Me.ID
            mbIsNew = (CType(mDataRow(FieldNames.SupplierToPalletTypeId), Integer) = Nothing)

            ' The deleted state is derived from the date, matching the DeletedDate setter's rule.
            Me.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory table behind mDataRow, and its column order matches
    ''' FieldNames.ToArray. Defaults encode "unset": 0 for the id and -1 for both foreign keys, the
    ''' values that ValidateRecord, the Supplier and PalletType properties and the RecordData setter
    ''' test for.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable

            Dim dc As DataColumn

            dc = New DataColumn(FieldNames.SupplierToPalletTypeId, GetType(System.Int32))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.PalletTypeId, GetType(System.Int32))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            ' CreatedDateTime has no default. AddNew sets it, and the getter handles DBNull.
            dc = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(dc)


            dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)

        End With
    End Sub

    ''' <summary>
    ''' Removes, in place, the rows of dtToFilter whose pallet type is not linked to supplierId, and
    ''' returns the same table. Links are read with a deleted-date bound of now. For example, links
    ''' {2,4} and table rows 1, 2, 3, 4 leave rows 2 and 4. If the supplier has no links, the table
    ''' is returned unchanged.
    ''' </summary>
    Public Function FilterDataTableBySupplierId(dtToFilter As DataTable, supplierId As Integer) As DataTable
        Dim datrows = From dr In ListAsDataTableBySupplierId(supplierId, Date.Now)
                      Select NzInt(dr, FieldNames.PalletTypeId)

        Dim arrPalletTypeIdsToIncludeInTable = datrows.ToList

        If arrPalletTypeIdsToIncludeInTable.Count > 0 Then
            ' The match column is PalletTypeID when dtToFilter has one, and otherwise ID. This
            ' lets the method filter both pallet-type lists and tables keyed by a plain ID.
            Dim FieldName = "ID"

            If dtToFilter.Columns.Contains("PalletTypeID") Then
                FieldName = "PalletTypeID"
            End If
            ' Walking backwards keeps the indexes of unvisited rows valid while RemoveAt shifts
            ' the later rows down.
            For i = dtToFilter.Rows.Count - 1 To 0 Step -1
                If Not arrPalletTypeIdsToIncludeInTable.Contains(NzInt(dtToFilter.Rows(i), FieldName)) Then dtToFilter.Rows.RemoveAt(i)
            Next
        End If
        Return dtToFilter
    End Function
#End Region

#Region " Inner Classes"

    ''' <summary>
    ''' Provides filter arguments to be used by query methods.
    ''' </summary>
    ''' <remarks>object contains properties allowing fields to be selected, 
    ''' and values specified for that field which can be used to 
    ''' filter the data contained in the dataset</remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Field Names "

        ''' <summary>
        ''' Each filter property stores a condition on one column through SetFilter, keyed by
        ''' TABLE_NAME and the column name. The optional operator defaults to "=", and the getter
        ''' reads back the stored value without the operator.
        ''' </summary>
        Public Overloads Property [Id](Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierToPalletTypeId)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierToPalletTypeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property [SupplierId](Optional arithOperator As String = "=") As Integer
            Get
                ' Keyed by DISPLAY_FIELDNAME, which is the same SupplierId column name used in the
                ' insert and in the data parameters.
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property [PalletTypeId](Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletTypeId)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletTypeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property [DeletedDate](Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange, rather than the
        ''' single comparison the property makes.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property [CreatedDateTime](Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub


        Public Property [ConcurTimeStamp](Optional arithOperator As String = "=") As Byte()
            Get
                ' The extra Nothing argument is the fallback the getter returns when no timestamp
                ' filter has been set.
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Every new filter starts with the base's default deleted-date condition. This applies to
        ''' all queries built with this class unless ClearFilterParameters is called.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class


    Public Class FieldNames
        ''' <summary>
        ''' Alias for the primary key column name, so that code asking for Id gets
        ''' SupplierToPalletTypeId.
        ''' </summary>
        Public Const Id As String = FieldNames.SupplierToPalletTypeId

        Public Const SupplierToPalletTypeId As String = "SupplierToPalletTypeId"
        Public Const SupplierId As String = "SupplierId"
        Public Const PalletTypeId As String = "PalletTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Same select text as GetOpenRecordSelect and the list loaders, and it returns the columns
        ''' in mDataTableInit order.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SupplierToPalletTypeId, SupplierId, PalletTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplierToPalletType]"

        ''' <summary>
        ''' The order must match mDataTableInit's columns, because InitDataRow and GetFieldNames use
        ''' this array as the row's field list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {"SupplierToPalletTypeId",
                    SupplierId,
                    PalletTypeId,
                    DeletedDate,
                    CreatedDateTime,
                    ConcurTimeStamp}
        End Function
    End Class

#End Region

End Class
