' Maps one row of the ProductGroup table to a business object and supplies its open, save, delete,
' reactivate, list and lookup operations. Field values live in the mDataRow DataRow, whose columns
' and defaults mDataTableInit defines; the properties read and write that row, and
' GetOpenRecordSelect, FieldNames.OpenRecordSelect and FieldNames.ToArray list the same columns in
' the same order. Save, delete and several list methods first check mSysArgs.ClientType: Local and
' Application clients hand the work to DalvaVanProvider, while other clients build SQL here and
' run it through the Data helpers. Queries are shaped by the nested FilterArguments class, whose
' constructor registers a default DeletedDate parameter before any caller conditions. A save goes
' through field checks, database checks, an insert or an update guarded by a concurrency
' timestamp, an audit, and then an optional broadcast.
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.Interfaces

<DataContract()> Partial Public Class ProductGroup
    Inherits BaseBusinessClass
    Implements IFileImportObjectValidator, ICharacteristicType

    ''' <summary>
    ''' DISPLAY_FIELDNAME is the column name, the key DescriptionField reads and writes, the insert
    ''' parameter name and the DisplayMember value, so renaming it changes all of these together and
    ''' it must still match the database column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "ProductGroupDescription"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords and DisplayClassName returns it, so it
    ''' appears in delete and error messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Product Group"
    Public Const TABLE_NAME As String = "[dbo].[ProductGroup]"
    ''' <summary>
    ''' Cache behind the PaymentMethod property: it is created on first read and reopened whenever
    ''' PaymentMethodId no longer matches its ID.
    ''' </summary>
    Private _PaymentMethod As PaymentMethod
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message when IsTimeStampCurrent reports that the
    ''' stored row no longer carries the timestamp this object loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The aliases with spaces become the column captions of the DataTable that ListAsDataTable
    ''' returns; Data.CreateCommand joins this text with the WHERE clause built from the filter
    ''' arguments and with LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProductGroupID, ProductGroupCode As [Product Group Code], ProductGroupDescription As [Product Group Description] FROM [dbo].[ProductGroup]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductGroupDescription"

#Region "Overridable Methods - FilterArguments"

    ''' <summary>
    ''' Gives base-class code the nested FilterArguments type, so any filter the base builds for
    ''' this table starts with that class's default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name used in a filter expression into its table column. Most names map
    ''' to themselves, but some change case, for example GlCode becomes GLCode and ID becomes
    ''' ProductGroupID. Any other member, such as Products or PaymentMethod, raises
    ''' NotSupportedException naming it, so a new mapped property also needs a new Case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "ProductGroupID"
            Case "ProductGroupCode"
                Return "ProductGroupCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "PaymentMethodId"
                Return "PaymentMethodID"
            Case "InverseLookupFilter"
                Return "InverseLookupFilter"
            Case "ExclusiveLookupFilter"
                Return "ExclusiveLookupFilter"
            Case "GlCode"
                Return "GLCode"
            Case "GlDescription"
                Return "GLDescription"
            Case "CreditGlCode"
                Return "CreditGLCode"
            Case "CreditGlDescription"
                Return "CreditGLDescription"
            Case Else
                Throw New System.NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
        End Select
    End Function

#End Region

#Region " Overrides "

    Public ReadOnly Property DisplayClassName() As String Implements ICharacteristicType.DisplayClassName
        Get
            Return ClassNameToText
        End Get
    End Property

    ''' <summary>
    ''' Returns False so the generic UI is not offered for this type.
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
    ''' Built from ProductGroupCode alone, so ToString and UniqueDescription both show the code and
    ''' not the description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim str As New StringBuilder

            If str.Length > 0 Then str.Append(", ")
            str.Append(Me.ProductGroupCode)

            Return str.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ProductGroupID"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return ProductGroup.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' The setter trims, and the VB Trim function turns Nothing into an empty string, so assigning
    ''' Nothing stores an empty code, which ValidateRecord then reports. The StringLength and
    ''' Required attributes describe the rule for UI and annotation layers; ValidateRecord itself
    ''' tests only that the code is not empty.
    ''' </summary>
    <DisplayName("Code"), RadPropertyKey(TABLE_NAME, "ProductGroupCode"), StringLength(10),
         Required(ErrorMessage:="Code is required")> Public Property ProductGroupCode() As String
        Get
            Return CType(mDataRow("ProductGroupCode"), String)
        End Get

        Set(ByVal Value As String)
            mDataRow("ProductGroupCode") = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow("DeletedDate"), DateTime)
        End Get

        Set(ByVal Value As Date)
            ' #12:00:00 AM# is the default Date value, so an unset date is normalised to
            ' Constants.EmptyDateValue, and RecordIsDeleted becomes True for any other date. For
            ' example, assigning Nothing leaves the record active, while assigning today's date
            ' marks it deleted.
            If Value = #12:00:00 AM# Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' The CreatedDateTime column has no default in mDataTableInit, so a row that AddNew did not
    ''' create and no load has filled can hold DBNull; that case returns DateTime.MinValue instead
    ''' of failing the cast. The property has no setter, and the insert does not send this column.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return DateTime.MinValue
            Else
                Return CType(mDataRow("CreatedDateTime"), DateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Nothing means no timestamp has been read yet, as on a new record. SaveRecord copies the new
    ''' value from the command's output parameter after every successful insert or update.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get

        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' The column default is -1, which the PaymentMethod property treats as no method chosen, while
    ''' ValidateRecord rejects only 0.
    ''' </summary>
    <DisplayName("Payment Method"), RadPropertyKey(TABLE_NAME, "PaymentMethodID"), Required(ErrorMessage:="Payment Method is required"), UIHint("DDLPaymentMethods"), RadListFilter(True)> Public Property PaymentMethodId() As Integer
        Get
            Return CType(mDataRow("PaymentMethodID"), Integer)
        End Get

        Set(ByVal Value As Integer)
            mDataRow("PaymentMethodID") = Value
        End Set
    End Property
    ''' <summary>
    ''' Lazy lookup of the related PaymentMethod, kept in _PaymentMethod. The first read makes an
    ''' empty instance on the same transaction and calls AddNew on it. If the cached ID already
    ''' equals PaymentMethodId, the object is returned unchanged; -1 resets it with AddNew; any
    ''' other id is opened from the database. A failed open clears the cache and throws
    ''' ApplicationException, so the next read starts again from scratch.
    ''' </summary>
    Public ReadOnly Property PaymentMethod() As PaymentMethod
        Get
            If _PaymentMethod Is Nothing Then
                _PaymentMethod = New PaymentMethod(mSysArgs, mDbTransaction)
                _PaymentMethod.AddNew()
            End If
            With _PaymentMethod
                If CInt(.ID) = PaymentMethodId Then
                Else
                    If PaymentMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(PaymentMethodId)
                        If mr.Result = IMethodResult.MethodResultStatus.Success Then
                        Else
                            _PaymentMethod = Nothing
                            ' The With block evaluated its target once before the field was
                            ' cleared, so .ClassNameAsWords still reads from the instance that
                            ' failed to open.
                            Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", mr.ErrorMessage))
                        End If
                    End If
                End If
            End With

            Return _PaymentMethod
        End Get
    End Property

    ''' <summary>
    ''' Both lookup flags are used by FetchTouchOrderLookupControlDt, where a True
    ''' InverseLookupFilter makes a group appear a second time with a "No " prefix.
    ''' </summary>
    <DisplayName("Inverse Lookup Filter"), RadPropertyKey(TABLE_NAME, "InverseLookupFilter"), UIHint("CheckBox")> Public Property InverseLookupFilter() As Boolean
        Get
            Return CType(mDataRow("InverseLookupFilter"), Boolean)
        End Get

        Set(ByVal Value As Boolean)
            mDataRow("InverseLookupFilter") = Value
        End Set
    End Property

    <DisplayName("Exclusive Lookup Filter"), RadPropertyKey(TABLE_NAME, "ExclusiveLookupFilter"), UIHint("CheckBox")> Public Property ExclusiveLookupFilter() As Boolean
        Get
            Return CType(mDataRow("ExclusiveLookupFilter"), Boolean)
        End Get

        Set(ByVal Value As Boolean)
            mDataRow("ExclusiveLookupFilter") = Value
        End Set
    End Property

    ''' <summary>
    ''' Like the code, the four GL fields are trimmed on set and Nothing becomes an empty string;
    ''' ValidateRecord checks none of them.
    ''' </summary>
    <DisplayName("GLCode"), RadPropertyKey(TABLE_NAME, "GLCode"), StringLength(20),
         Required(ErrorMessage:="GLCode is required")> Public Property GlCode() As String
        Get
            Return CType(mDataRow("GLCode"), String)
        End Get

        Set(ByVal Value As String)
            mDataRow("GLCode") = Trim(Value)
        End Set
    End Property

    <DisplayName("GLDescription"), RadPropertyKey(TABLE_NAME, "GLDescription"), StringLength(50),
         Required(ErrorMessage:="GLDescription is required")> Public Property GlDescription() As String
        Get
            Return CType(mDataRow("GLDescription"), String)
        End Get

        Set(ByVal Value As String)
            mDataRow("GLDescription") = Trim(Value)
        End Set
    End Property

    <DisplayName("Credit GLCode"), RadPropertyKey(TABLE_NAME, "CreditGLCode"), StringLength(20),
         Required(ErrorMessage:="Credit GLCode is required")> Public Property CreditGlCode() As String
        Get
            Return CType(mDataRow("CreditGLCode"), String)
        End Get

        Set(ByVal Value As String)
            mDataRow("CreditGLCode") = Trim(Value)
        End Set
    End Property

    <DisplayName("Credit GLDescription"), RadPropertyKey(TABLE_NAME, "CreditGLDescription"), StringLength(50),
         Required(ErrorMessage:="Credit GLDescription is required")> Public Property CreditGlDescription() As String
        Get
            Return CType(mDataRow("CreditGLDescription"), String)
        End Get

        Set(ByVal Value As String)
            mDataRow("CreditGLDescription") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Each read runs a new query through a fresh Product object, passing this group's ID and
    ''' CreatedDateTime. Nothing is cached, so a caller that walks the list more than once should
    ''' keep the returned list.
    ''' </summary>
    Public ReadOnly Property Products As List(Of Product)
        Get
            Dim bo As New Product(mSysArgs, mDbTransaction)
            Return bo.ListAsProductsByProductGroupId(CInt(ID), CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Replaces mDataRow with a fresh row that carries the mDataTableInit defaults, so
    ''' ProductGroupID is 0 and PaymentMethodID is -1. CreatedDateTime gets the local clock and
    ''' DeletedDate the empty value, which keeps the record active. Setting mbIsNew makes the next
    ''' SaveRecord insert.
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
    ''' Keeps every field value but zeroes both the key and OldId and flags the object as new, so
    ''' the next save inserts a copy under a new identity instead of updating the source row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("ProductGroupID") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means there is no key, so the method returns False without a query. Other values pass
    ''' through CInt, so a non-numeric string throws; the id becomes an equality filter, and the
    ''' filter-based overload runs the query.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim fa As New ProductGroup.FilterArguments
            With fa
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return RecordExists(fa)
        End If
    End Function

    ''' <summary>
    ''' A throwaway ProductGroup provides a new row from its own table, so the base overload
    ''' receives the mDataTableInit defaults along with the full field list in FieldNames order.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim dr As DataRow = New ProductGroup(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, dr, FieldNames.ToArray)
    End Sub


    ''' <summary>
    ''' Retrieves the Id of a specified code or acronymn.
    ''' </summary>
    ''' <param name="value">Code or Acronymn of what we are looking for.</param>
    ''' <returns>Return the integer value of the record, if not found return zero value, -1 if error</returns>
    ''' <remarks></remarks>
    ''' <exception cref="SystemException">Multiple records found, UniqueCode failure.</exception>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' A value of 0 returns InvalidData without touching the database, and so does Nothing because
    ''' CInt turns it into 0. Any other id becomes an equality filter, and
    ''' OpenRecordByFilterArguments does the load.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult Implements ICharacteristicType.OpenRecord
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to open record where Id has not been specified.")
        Dim fa As New ProductGroup.FilterArguments
        With fa
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(fa)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' On success the matching row is loaded into this instance; ValidateRecordForImport uses this
    ''' to confirm that an imported code exists.
    ''' </summary>
    Public Function OpenRecordByProductGroupCode(ByVal productGroupCode As String) As IMethodResult
        Dim fa As New ProductGroup.FilterArguments
        With fa
            .ClearFilterParameters()
            .ProductGroupCode("=") = productGroupCode
        End With
        Return OpenRecordByFilterArguments(fa)
    End Function

    Public Function RecordExistsForProductGroupCode(ByVal productGroupCode As String) As Boolean
        Dim fa As New ProductGroup.FilterArguments
        With fa
            .ClearFilterParameters()
            .ProductGroupCode("=") = productGroupCode
        End With
        Return RecordExists(fa)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The action is fixed from mbIsNew before anything else runs, so the audit and the broadcast
    ''' report Added for an insert and Updated otherwise.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim rVal As IMethodResult = New MethodResult
        Dim iAction As IObjectEvents.zalbeRexAction
        If mbIsNew = True Then
            iAction = IObjectEvents.zalbeRexAction.Added
        Else
            iAction = IObjectEvents.zalbeRexAction.Updated
        End If
        ' Local and Application clients hand the whole save to DalvaVanProvider. The validation,
        ' concurrency and audit steps below run only for other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Application
                Dim mr As MethodResult = New MethodResult
                ' The provider writes its error text straight into the result. A broadcast happens
                ' only after a successful save, and only when the caller asked for one.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents = True Then Broadcast(iAction, ID)
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.SavingError
                End If
                Return mr
            Case Else
                Dim myErrors As List(Of IValidateRecordResult)
                ' ReOpenRequired is reset here, so afterwards it is True only if this particular
                ' save hit a concurrency conflict.
                ReOpenRequired = False

                ' Field checks run first and database checks add to the same list, so the caller
                ' gets every error at once. Both run even when nothing has changed, so a stale
                ' timestamp is reported ahead of the no-change shortcut.
                myErrors = ValidateRecord()
                ValidateRecordUsingDatabase(myErrors)
                If myErrors.Count > 0 Then
                    Return New MethodResult(myErrors)
                End If

                ' With no pending changes the method returns Success and runs no command, audit or
                ' broadcast.
                If HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                Try
                    ' mbIsNew is passed as bIsInsert and also chooses between INSERT and UPDATE
                    ' inside SaveRecordDbCommandCreate, so the SQL text and the direction of the
                    ' timestamp parameter agree.
                    Dim cmd As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim num As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    ' The UPDATE matches on the loaded timestamp, so zero affected rows means
                    ' another writer changed or removed the row after this object loaded it. The
                    ' caller must reopen the record before trying again.
                    If num = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurError)
                    End If
                    ' Only an insert reads ReturnId back; the same batch filled it from
                    ' SCOPE_IDENTITY, so it holds the new key.
                    If mbIsNew = True Then
                        mDataRow("ProductGroupID") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))


                    End If
                    ' The test is on a fixed non-empty literal, so the new timestamp is always
                    ' copied back. Without it, the next update would send the old value and match
                    ' no row.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    End If
                    ' The audit is written first; DataRow.AcceptChanges then commits the row's
                    ' current values as its originals.
                    Me.SaveRecordAudit(iAction)
                    mDataRow.AcceptChanges()
                    If broadCastEvents = True Then
                        Broadcast(iAction, Me.ID)
                    End If
                    ' OldId now holds the saved key, which the next update sends as @WhereId and
                    ' IsTimeStampCurrent uses to find the row.
                    OldId = ID
                    mbIsNew = False
                    rVal.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    rVal = New MethodResult("Error Saving Product Group", ex)
                End Try
                Return rVal
        End Select
    End Function

    ''' <summary>
    ''' On the non-provider path, every checked value is handled first and then every unchecked
    ''' value. The first failing save or delete is returned at once, and changes already made inside
    ''' the loops are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Application
                Dim mr As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.SavingError
                End If
                Return mr
            Case Else
                'Note: the current intent is to maintain reverse lookup data from the child object.
                Dim exceptionLet As Object = CInt(parentId)
                Dim fa As New ProductGroup.FilterArguments
                With fa
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim keyLet As Object = CInt(checkedValues(i))

                        ' For each checked value the filter is cleared; if RecordExists then
                        ' reports no match, a blank record is created with AddNew and saved
                        ' without a broadcast.
                        .ClearFilterParameters()
                        If RecordExists(fa) = False Then
                            AddNew()
                            Dim mr As IMethodResult = SaveRecord(False) 'RaiseEvents = False
                            If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim keyLet As Object = CInt(unCheckedValues(i))

                        ' Each unchecked value becomes an Id equality filter, and a matching row
                        ' is deleted with warnings ignored and no broadcast. EnforceDelete is set
                        ' on this instance and stays set after the loop.
                        .ClearFilterParameters()
                        .Id("=") = keyLet
                        If RecordExists(fa) = True Then
                            EnforceDelete = True
                            Dim mr As IMethodResult = DeleteRecordsByFilterArguments(fa, False, True) 'RaiseEvents = False, IgnoreWarnings = True
                            If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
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

    ''' <summary>
    ''' The statement is chosen from mbIsNew, but the parameter directions come from bIsInsert, so
    ''' callers must pass a value that agrees with mbIsNew, as SaveRecord does.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim cmd As Common.DbCommand

        If mbIsNew = True Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)

        Return cmd
    End Function

    ''' <summary>
    ''' The column list and the VALUES list follow the same order, and each value is a named
    ''' parameter filled by SaveRecordDbCommandCreateAddParameters. ProductGroupID, CreatedDateTime
    ''' and ConcurTimeStamp are not sent, so their stored values come from the database. The
    ''' trailing SELECT runs in the same batch and reads the new identity through SCOPE_IDENTITY,
    ''' along with that row's generated timestamp, into the two output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As Common.DbCommand
        Dim str As StringBuilder = New StringBuilder
        str.Append("INSERT INTO [dbo].[ProductGroup](")
        str.Append("ProductGroupCode")
        str.Append(", ProductGroupDescription")
        str.Append(", DeletedDate")
        str.Append(", PaymentMethodID")
        str.Append(", InverseLookupFilter")
        str.Append(", ExclusiveLookupFilter")
        str.Append(", GLCode")
        str.Append(", GLDescription")
        str.Append(", CreditGLCode")
        str.Append(", CreditGLDescription")
        str.Append(") VALUES(")
        str.Append(" @ProductGroupCode")
        str.Append(", @ProductGroupDescription")
        str.Append(", @DeletedDate")
        str.Append(", @PaymentMethodID")
        str.Append(", @InverseLookupFilter")
        str.Append(", @ExclusiveLookupFilter")
        str.Append(", @GLCode")
        str.Append(", @GLDescription")
        str.Append(", @CreditGLCode")
        str.Append(", @CreditGLDescription")
        str.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductGroup] WHERE ProductGroupID= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(str.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet in the base class. Matching on both the key
    ''' and the loaded timestamp makes the update optimistic: a row changed since it was loaded is
    ''' left untouched. The second statement returns the key and the row's new timestamp through the
    ''' output parameters.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As Common.DbCommand
        Dim str As StringBuilder = New StringBuilder
        str.Append("UPDATE [dbo].[ProductGroup] SET ")
        str.Append(SaveRecordUpdateSQLGet)
        str.Append(" WHERE ProductGroupID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        str.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductGroup] WHERE ProductGroupID=@WhereId")
        Dim cmd As Common.DbCommand = myDb.GetSqlStringCommand(str.ToString)
        ' WhereId is taken from OldId, the key the row was loaded or last saved under, rather than
        ' from the current ID value.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd
    End Function

    ''' <summary>
    ''' The parameter names must match the @ names in the insert text and in the update SET list
    ''' that the base class builds.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "ProductGroupCode", DbType.String, Me.ProductGroupCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.DescriptionField)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "PaymentMethodID", DbType.Int32, Me.PaymentMethodId)
        myDb.AddInParameter(myDbCommand, "InverseLookupFilter", DbType.Boolean, Me.InverseLookupFilter)
        myDb.AddInParameter(myDbCommand, "ExclusiveLookupFilter", DbType.Boolean, Me.ExclusiveLookupFilter)
        myDb.AddInParameter(myDbCommand, "GLCode", DbType.String, Me.GlCode)
        myDb.AddInParameter(myDbCommand, "GLDescription", DbType.String, Me.GlDescription)
        myDb.AddInParameter(myDbCommand, "CreditGLCode", DbType.String, Me.CreditGlCode)
        myDb.AddInParameter(myDbCommand, "CreditGLDescription", DbType.String, Me.CreditGlDescription)
        ' The timestamp parameter is added through SqlCommand directly, so this cast throws unless
        ' the command is a SqlClient command. On an insert it is output only; on an update it
        ' sends the loaded value in and brings the new one back out.
        Dim param As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert = True Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is output only; SaveRecord reads it after an insert to set the new key.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks presence only: the code and the description must not be empty, and PaymentMethodId
    ''' must not be 0. Each failure adds a result keyed by its column name so the UI can attach it
    ''' to the right field, and an empty list means the record passed.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.ProductGroupCode) Then
            errors.Add(New ValidateRecordResult("ProductGroupCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.DescriptionField) Then
            errors.Add(New ValidateRecordResult("ProductGroupDescription", "Description must be specified."))
        End If
        If Me.PaymentMethodId = 0 Then
            errors.Add(New ValidateRecordResult("PaymentMethodID", "Payment Method must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Counts rows that have the same code and a different ID. A new record has ID 0, so any row
    ''' with that code counts. For example, saving code A1 on ID 5 while ID 9 also holds A1 gives a
    ''' count of 1 and adds the duplicate error. The timestamp check then adds to the same list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim fa As New ProductGroup.FilterArguments
        With fa
            .ClearFilterParameters()
            .ProductGroupCode("=") = Me.ProductGroupCode
            .Id("<>") = CInt(Me.ID)
            If Me.RecordCount(fa) > 0 Then
                errors.Add(New ValidateRecordResult("ProductGroupCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Builds a filter on OldId and the timestamp this object holds, and the base overload decides
    ''' from it whether the stored row is still unchanged.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim fa As New ProductGroup.FilterArguments
        With fa
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(fa)
    End Function

    ''' <summary>
    ''' value.Equals(0) compares both type and value, so a boxed Integer zero returns InvalidData
    ''' before any other work. Provider clients hand the delete over together with EnforceDelete.
    ''' Other clients load the record, check it, delete children and then delete the row, all inside
    ''' one Try.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    If value.Equals(0) = True Then
        Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, String.Concat("Unable to delete ", Me.ClassNameAsWords, " & record where ProductGroupID has not been specified."))
    End If

    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Application
            Dim mr As IMethodResult = New MethodResult
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
                If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                mr.Result = IMethodResult.MethodResultStatus.Success
            Else
                mr.Result = IMethodResult.MethodResultStatus.SavingError
            End If
            Return mr
        Case Else
            ' Load the record and determine whether it has already been deleted.
            Try
                ' OpenRecord loads the row into this instance and replaces whatever it held, which
                ' is what lets the next line read DeletedDate.
                Dim mr As IMethodResult = OpenRecord(value)

                ' A record whose DeletedDate is earlier than the server date counts as already
                ' deleted, and unless EnforceDelete is set, Success is returned with no further
                ' work.
                If mr.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

                With mr
                    ' Test whether it is OK to delete.
                    mr = DeleteRecordOK(value, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr
                    ' Delete children
                    mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

                    Dim fa As New ProductGroup.FilterArguments
                    With fa
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    ' CreateDeleteDbCommand is inherited and builds the DELETE from the Id filter.
                    Using cmd As Common.DbCommand = CreateDeleteDbCommand(fa)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using

                    ' The flag, the audit and the broadcast follow only a DELETE that did not
                    ' throw.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

            Catch ex As Exception
                ' SQL Server error 547 is a constraint conflict, so it gets the foreign-key
                ' message built by CoreApplication; any other error returns a general message with
                ' the exception attached.
                If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                Else
                    Return New MethodResult("Error Deleting 'Product Group' Record: " & ex.Message, ex)
                End If
            End Try
    End Select

    End Function

    ''' <summary>
    ''' The result starts as InvalidData and becomes Success only at the end, so every early return
    ''' of mr reports failure. The only check counts the Product rows in this group; 3 products, for
    ''' example, give an error saying the group is assigned to 3 records and cannot be deleted. With
    ''' no errors, ignoreWarnings True returns Success at once; otherwise a non-empty WarningMessage
    ''' is returned with the failing status.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim mr As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.InvalidData)

    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Application
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                mr.Result = IMethodResult.MethodResultStatus.Success
            Else
                mr.Result = IMethodResult.MethodResultStatus.InvalidData
            End If
            Return mr
        Case Else
            Dim objDescription As String = Me.ClassNameAsWords
            Dim rVal As Boolean = True
    
            '1. Test if any Product records are loaded with this record.
            Dim products As New Product(mSysArgs, mDbTransaction)
            ' DateTime.Now is passed as the date argument of the product count.
            Dim intCount As Integer = products.RecordCountByProductGroupId(CInt(value), DateTime.Now)
            If intCount > 0 Then
                mr.ErrorMessage &= String.Concat(objDescription, " is currently assigned to ", intCount, " ", products.ClassNameAsWords, " record(s), cannot delete", vbNewLine)
                rVal = False
            End If
    
            ' Note: When soft setting system data delete, warnings are ignored.
            If Len(mr.ErrorMessage) > 0 Then
                Return mr
            Else
                If ignoreWarnings = True Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                If Len(mr.WarningMessage) > 0 Then
                    Return mr
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Success
                    Return mr
                End If
            End If

    End Select


    End Function

    ''' <summary>
    ''' A fresh ProductGroup built from mSysArgs is handed to the base overload as the worker, so
    ''' the row loaded in this instance is left alone.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ProductGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Starts from a new FilterArguments with no caller conditions, so the scope is whatever the
    ''' constructor's default DeletedDate parameter allows; there is no broadcast, and warnings are
    ''' not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim fa As New ProductGroup.FilterArguments
        Return DeleteRecordsByFilterArguments(fa, False, False)
    End Function

    ''' <summary>
    ''' Returns Success. DeleteRecord calls it after DeleteRecordOK and before removing the row, so
    ''' any child deletes for this type run in that order.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Product Group", ex)
        End Try
    End Function

    ''' <summary>
    ''' When EnforceDelete is set, ClearFilterParameters runs on the new filter before the caller
    ''' adds its own conditions; otherwise the constructor's default parameters remain.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As ProductGroup.FilterArguments
        Dim fa As New ProductGroup.FilterArguments
        If EnforceDelete = True Then fa.ClearFilterParameters()
        Return fa
    End Function

    Public Function DeleteRecordsByPaymentMethodId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fa As ProductGroup.FilterArguments = GetDeleteFilterArguments()
        fa.PaymentMethodId("=") = value
        Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Works on a second instance so this object's row is not overwritten. Setting DeletedDate to
    ''' the empty value and saving makes the row active again, and a failed open or save throws
    ''' ApplicationException with the result's message. The old deleted date, less one minute, goes
    ''' to ReActivateChildRecords; for example, a group deleted at 10:30 passes 10:29.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim myRecord As New ProductGroup(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = myRecord.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If
        Dim originalDeletedDate As DateTime = myRecord.DeletedDate.AddMinutes(-1)
        myRecord.DeletedDate = Constants.EmptyDateValue
        mr = myRecord.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Lists this group's Product rows for the supplied date and reactivates each one in turn
    ''' through Product's own ReActivateRecord, which saves each product separately.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim myChildRecords As New Product(mSysArgs, mDbTransaction)
        Dim records As List(Of Product) = myChildRecords.ListAsProductsByProductGroupId(CInt(value), originalDeletedDate)
        For Each myRecord As Product In records
            myRecord.ReActivateRecord(myRecord.ID)
        Next
    End Sub

#End Region

#Region " Select Statements Interfaces "

    ''' <summary>
    ''' The public form passes a new FilterArguments, so only that class's default conditions apply.
    ''' </summary>
    Public Function ProductGroups() As IQueryable(Of ProductGroup)
        Return ProductGroups(New ProductGroup.FilterArguments)
    End Function

    ''' <summary>
    ''' Builds one ProductGroup per returned row and wraps the array with AsQueryable, so further
    ''' LINQ runs in memory over objects that are already loaded and is not sent to the database as
    ''' SQL. Rows come back in no set order because orderBySql is empty.
    ''' </summary>
    Private Function ProductGroups(filterArgs As IFilterArguments) As IQueryable(Of ProductGroup)
        Dim returnList As List(Of ProductGroup) = New List(Of ProductGroup)
        Dim openRecordSelect, orderBySql As String, dat As DataTable

        'Set where filters as need
        openRecordSelect = "SELECT  ProductGroupID, ProductGroupCode, ProductGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, PaymentMethodID, InverseLookupFilter, ExclusiveLookupFilter, GLCode, GLDescription, CreditGLCode, CreditGLDescription FROM [dbo].[ProductGroup]"
        orderBySql = String.Empty
        Using cmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, openRecordSelect, orderBySql)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Dim bo As ProductGroup
        For Each dr As DataRow In dat.Rows
            bo = New ProductGroup(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(dr)
            returnList.Add(bo)
        Next
        Return returnList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New ProductGroup.FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is accepted; any other value throws SystemException
    ''' before a query is built. The WHERE text produced from the filter arguments is combined with
    ''' LIST_SQL and its ORDER BY inside Data.CreateCommand.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Application
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                'Set Lookup filter predicates here.
                Dim listStatement, orderByStatement, fromStatement As String, dat As DataTable

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        listStatement = LIST_SQL
                        orderByStatement = LIST_SQL_ORDER_BY
                        fromStatement = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim listWhereStatement As String = Data.CreateWhereFromArrayList(filterArgs)

                Using cmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listStatement, listWhereStatement, orderByStatement, fromStatement)
                    dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using

                Return dat
        End Select
    End Function

    ''' <summary>
    ''' Fetch combo of all current non-deleted elements for display clients.
    ''' </summary>
    ''' <param name="filterArgs">Standard filter args for selection, sorting and filtering</param>
    ''' <returns></returns>
    ''' <remarks>Must be over-ridden for additional complex fetches</remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim fetchSelectSQL, whereClause, orderBySQL, groupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""

                orderBySQL = ""
                fetchSelectSQL = "SELECT  [dbo].[ProductGroup].ProductGroupID As [ID], [dbo].[ProductGroup].ProductGroupCode AS [Code], [dbo].[ProductGroup].ProductGroupDescription AS [Description] FROM [dbo].[ProductGroup]"

                ' This replaces the empty ORDER BY set above, so combo rows sort by code and then
                ' by description.
                orderBySQL = " ORDER BY [dbo].[ProductGroup].ProductGroupCode ASC, [dbo].[ProductGroup].ProductGroupDescription ASC"

                ' The CType requires a ProductGroup.FilterArguments and throws
                ' InvalidCastException for any other type. The Id greater than -1 condition is
                ' written into the caller's own filter object, so it is still there after the call
                ' returns.
                CType(filterArgs, ProductGroup.FilterArguments).Id(">") = -1

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereClause = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, fetchSelectSQL, whereClause, orderBySQL, groupBySql)
    End Function

    ''' <summary>
    ''' ProductGroupCode is mapped through GetMappedFieldNames and passed to
    ''' Data.IsRecordUniqueInDataTable as the skip list for that row.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim skipFieldNames As String() = {"ProductGroupCode"}
        skipFieldNames = GetMappedFieldNames(skipFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, skipFieldNames)
    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A null filter becomes a default FilterArguments. The INNER JOIN to PaymentMethod leaves out
    ''' any group whose PaymentMethodID has no matching PaymentMethod row, including one still
    ''' holding the -1 default, and adds the payment method description as [Payment Method].
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New ProductGroup.FilterArguments
        Dim fetchListSQL, tableDef, whereClause As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                fetchListSQL = "SELECT [dbo].[ProductGroup].ProductGroupID AS [ID], [dbo].[ProductGroup].ProductGroupCode AS [Code], [dbo].[ProductGroup].ProductGroupDescription AS [Description], [dbo].[ProductGroup].DeletedDate AS [Deleted Date], [dbo].[ProductGroup].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[PaymentMethod].PaymentMethodID, [dbo].[PaymentMethod].PaymentMethodDescription AS [Payment Method], [dbo].[ProductGroup].InverseLookupFilter AS [Inverse Lookup Filter], [dbo].[ProductGroup].ExclusiveLookupFilter AS [Exclusive Lookup Filter], [dbo].[ProductGroup].GLCode AS [GLCode], [dbo].[ProductGroup].GLDescription AS [GLDescription], [dbo].[ProductGroup].CreditGLCode AS [Credit GLCode], [dbo].[ProductGroup].CreditGLDescription AS [Credit GLDescription] FROM [dbo].[ProductGroup]  INNER JOIN dbo.[PaymentMethod] ON [dbo].[ProductGroup].[PaymentMethodID] = dbo.[PaymentMethod].[PaymentMethodID]"
                tableDef = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        'Set where filters as need
        whereClause = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, fetchListSQL, whereClause, orderBySql, tableDef)
    End Function

    ''' <summary>
    ''' Fetches a specified data set for display purposes.
    ''' </summary>
    ''' <param name="fetchName">name of fetchList</param>
    ''' <param name="filterArgs">Optional filter, paging and sorting options.</param>
    ''' <returns>Dataset</returns>
    ''' <remarks>Must be over-ridden for additional complex fetches.</remarks>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        ' For non-provider clients no fetch name is handled: every name throws SystemException
        ' with the name and the type.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Application
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Dim Statement As String

                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
                Return Nothing
        End Select

    End Function
    ''' <summary>
    ''' Non-provider clients support no operation names here; the call returns False and puts the
    ''' reason in errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Application
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Dim Statement As String

                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' This overload behaves the same way for DataSet input: provider clients delegate, and all
    ''' others get False with the reason in errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.Application
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Dim Statement As String

                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Passes Nothing as the filter arguments straight to Data.CreateCommand.
    ''' </summary>
    Public Function ListAsProductGroups() As List(Of ProductGroup)
        Return ListAsProductGroups(Nothing)
    End Function

    ''' <summary>
    ''' Like ProductGroups, this builds one object per row, but it sorts by ProductGroupCode and
    ''' returns a plain List instead of an IQueryable.
    ''' </summary>
    Private Function ListAsProductGroups(filterArgs As IFilterArguments) As List(Of ProductGroup)
        Dim returnList As List(Of ProductGroup) = New List(Of ProductGroup)
        Dim openRecordSelect, orderBySql As String, dat As DataTable

        'Set where filters as need
        openRecordSelect = "SELECT  ProductGroupID, ProductGroupCode, ProductGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, PaymentMethodID, InverseLookupFilter, ExclusiveLookupFilter, GLCode, GLDescription, CreditGLCode, CreditGLDescription FROM [dbo].[ProductGroup]"
        orderBySql = String.Empty
        orderBySql = "Order By ProductGroupCode"
        Using cmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, openRecordSelect, orderBySql)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Dim bo As ProductGroup
        For Each dr As DataRow In dat.Rows
            bo = New ProductGroup(mSysArgs, mDbTransaction)
            bo.OpenRecordByDataRow(dr)
            returnList.Add(bo)
        Next
        Return returnList
    End Function

    ''' <summary>
    ''' Each DeletedDate helper puts a DeletedDate greater-or-equal condition on a new filter and
    ''' passes it to the list, table, combo or count method of the same shape; a cutoff date
    ''' therefore returns only rows whose DeletedDate is on or after it.
    ''' </summary>
    Public Function ProductGroupsByDeletedDate(ByVal value As DateTime) As IQueryable(Of ProductGroup)
        Dim fa As New ProductGroup.FilterArguments
        fa.DeletedDate(">=") = value
        Return ProductGroups(fa)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim fa As New ProductGroup.FilterArguments
        fa.DeletedDate(">=") = value
        Return ListAsDataTable(fa)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim fa As New ProductGroup.FilterArguments
        fa.DeletedDate(">=") = value
        Return FetchListForComboControl(fa)
    End Function

    ''' <summary>
    ''' The PaymentMethodId helpers add an equality on PaymentMethodID to the same DeletedDate
    ''' condition, so a row must satisfy both.
    ''' </summary>
    Public Function ProductGroupsByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of ProductGroup)
        Dim fa As New ProductGroup.FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.PaymentMethodId("=") = value
        Return ProductGroups(fa)
    End Function

    Public Function ListAsDataTableByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As New ProductGroup.FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.PaymentMethodId("=") = value
        Return ListAsDataTable(fa)
    End Function

    Public Function ListAsProductGroupsByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProductGroup)
        Dim fa As New ProductGroup.FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.PaymentMethodId("=") = value
        Return ListAsProductGroups(fa)
    End Function

    Public Function FetchListForComboControlByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim fa As New ProductGroup.FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.PaymentMethodId("=") = value
        Return FetchListForComboControl(fa)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim fa As New ProductGroup.FilterArguments
        fa.DeletedDate(">=") = value
        Return RecordCount(fa)
    End Function

    Public Function RecordCountByPaymentMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim fa As New ProductGroup.FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.PaymentMethodId("=") = value
        Return RecordCount(fa)
    End Function

#End Region

#Region " Constructors "

    Public Sub New()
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
    ''' Runs the base set-up first, then sets the name used in messages and switches on
    ''' UsesDeletedDate for this type.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText

        UsesDeletedDate = True

    End Sub

#End Region

#Region " mOject Specific "

    ''' <summary>
    ''' The column order here matches mDataTableInit, FieldNames.ToArray and
    ''' FieldNames.OpenRecordSelect, and all four must change together when a column is added.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ProductGroupID, ProductGroupCode, ProductGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, PaymentMethodID, InverseLookupFilter, ExclusiveLookupFilter, GLCode, GLDescription, CreditGLCode, CreditGLDescription FROM [dbo].[ProductGroup]"
    End Function

    ''' <summary>
    ''' The getter turns the current row into a dictionary. The setter creates a row if none exists,
    ''' copies the dictionary into it, and then derives state from the result: OldId from the key,
    ''' mbIsNew when ProductGroupID is 0, and RecordIsDeleted when DeletedDate is not the empty
    ''' value. CInt throws if the copied key is DBNull.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get

        Set(ByVal Value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow("ProductGroupID")) = 0
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' AddNew and InitDataRow start from these defaults: 0 for the key, empty strings for text, the
    ''' empty date for DeletedDate, False for both flags and -1 for PaymentMethodID. CreatedDateTime
    ''' has no default, which is why its getter handles DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn

            col = New DataColumn("ProductGroupID", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("ProductGroupCode", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(ProductGroup.DISPLAY_FIELDNAME, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

            col = New DataColumn("PaymentMethodID", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)

            col = New DataColumn("InverseLookupFilter", GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("ExclusiveLookupFilter", GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn("GLCode", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("GLDescription", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("CreditGLCode", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("CreditGLDescription", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

        End With
    End Sub

    ''' <summary>
    ''' Lookups by text use the code column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String Implements ICharacteristicType.FindMember
        Get
            Return "ProductGroupCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String Implements ICharacteristicType.PrimaryKeyId
        Get
            Return "ProductGroupID"
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String Implements ICharacteristicType.TableName
        Get
            Return ProductGroup.TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Stored under DISPLAY_FIELDNAME. The setter trims, so Nothing becomes an empty string, and
    ''' ValidateRecord requires the value to be non-empty.
    ''' </summary>
    <DisplayName("Description"), RadPropertyKey(TABLE_NAME, "ProductGroupDescription"), StringLength(50), Required(ErrorMessage:="Description is required")> Public Property DescriptionField() As String Implements ICharacteristicType.DescriptionField
        Get
            Return CType(mDataRow(ProductGroup.DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            mDataRow(ProductGroup.DISPLAY_FIELDNAME) = Trim(Value)
        End Set

    End Property

    ''' <summary>
    ''' Fetch combo of all current non-deleted elements for display clients.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable Implements ICharacteristicType.FetchListForComboControl
        Return FetchListForComboControl(New ProductGroup.FilterArguments)
    End Function

    ''' <summary>
    ''' Unlike the other DeletedDate helpers, this one also adds an Id greater than -1 condition.
    ''' </summary>
    Public Function ListAsProductGroupsByDeletedDate(ByVal Value As DateTime) As List(Of ProductGroup)
        Dim fa As New ProductGroup.FilterArguments
        fa.DeletedDate(">=") = Value
        fa.Id(">") = -1
        Return ListAsProductGroups(fa)
    End Function

    ''' <summary>
    ''' DBNull reads as 0, so calls such as CInt(ID) in ValidateRecordUsingDatabase always get a
    ''' number; assigning Nothing or DBNull stores DBNull, which then reads back as 0.
    ''' </summary>
    Public Overrides Property ID As Object Implements IFileImportObjectValidator.ID
        Get
            If IsDBNull(mDataRow("ProductGroupID")) Then
                Return 0
            Else
                Return mDataRow("ProductGroupID")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("ProductGroupID") = System.DBNull.Value
            Else
                mDataRow("ProductGroupID") = Value
            End If
        End Set
    End Property

#End Region

#Region " IFileImportObjectValidator Implementations "

    ''' <summary>
    ''' The code is first checked by the generic import validator; an InvalidData result gets the
    ''' message "Product Group is required" and is returned. Otherwise the code must open a record
    ''' through OpenRecordByProductGroupCode, which loads it into this instance. A failed open is
    ''' thrown and caught inside the Try, so it comes back as SavingError with the code and the
    ''' reason. On success the validator's own result is returned.
    ''' </summary>
    Function ValidateRecordForImport(ByRef code As String, ByVal parentCode As String, ByVal requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport
        Try
            Dim mr As IMethodResult
            mr = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            If mr.Result = IMethodResult.MethodResultStatus.InvalidData Then
                mr.ErrorMessage = "Product Group is required"
                Return mr
            End If

            Dim openResult As IMethodResult = OpenRecordByProductGroupCode(code)
            If openResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(openResult.ErrorMessage)
            openResult = Nothing
            Return mr
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.SavingError, String.Format("Error opening product group {0}. {1}", code, ex.Message))
        End Try

    End Function

#End Region

#Region " Touch Order Lookups "

    ''' <summary>
    ''' Fetches the active groups, those with Id greater than 0 and DeletedDate equal to the empty
    ''' value, twice. The first set has Inverse forced to False. The second reuses the same filter
    ''' with InverseLookupFilter True added; its codes get a "No " prefix and Exclusive is forced to
    ''' False. For example, an inverse-flagged group coded DAIRY appears once as DAIRY and once as
    ''' "No DAIRY". DataTable.Merge then folds the second table into the first.
    ''' </summary>
    Public Function FetchTouchOrderLookupControlDt() As DataTable
        Dim fa As New ProductGroup.FilterArguments
        fa.Id(">") = 0
        fa.DeletedDate("=") = Constants.EmptyDateValue
        Dim dat As DataTable = FetchTouchOrderComboList(fa)
        Dim inverseDat As DataTable
        For Each dr As DataRow In dat.Rows
            dr("Inverse") = False
        Next
        fa.InverseLookupFilter("=") = True
        inverseDat = FetchTouchOrderComboList(fa)
        For Each dr As DataRow In inverseDat.Rows
            dr("Code") = String.Format("No {0}", dr.NzStr("Code"))
            dr("Exclusive") = False
        Next
        dat.Merge(inverseDat)
        Return dat
    End Function

    ''' <summary>
    ''' The aliases Inverse, Exclusive and Code are the column names FetchTouchOrderLookupControlDt
    ''' writes to, so renaming them would break that method. Rows sort by code.
    ''' </summary>
    Private Function FetchTouchOrderComboList(ByVal args As ProductGroup.FilterArguments) As DataTable
        Dim fetchSelectSQL As String = "SELECT  [dbo].[ProductGroup].ProductGroupID As [ID], [dbo].[ProductGroup].ProductGroupCode AS [Code], [dbo].[ProductGroup].ProductGroupDescription AS [Description], [dbo].[ProductGroup].InverseLookupFilter AS [Inverse], [dbo].[ProductGroup].ExclusiveLookupFilter AS [Exclusive] FROM [dbo].[ProductGroup]"
        Dim orderBySQL As String = ""
        Dim groupBySql As String = ""
        orderBySQL = " ORDER BY [dbo].[ProductGroup].ProductGroupCode ASC"
        Dim whereClause As String = Data.CreateWhereFromArrayList(args)
        Return FetchListForComboControl(args, fetchSelectSQL, whereClause, orderBySQL, groupBySql)
    End Function

#End Region

#Region " FilterArguments "
    ''' <summary>
    ''' Each property records a condition through SetFilter, keyed by table and column, with the
    ''' operator given as the property argument; for example fa.Id("&gt;") = 0 requires
    ''' ProductGroupID greater than 0. A getter reads the stored value back, or its default when
    ''' none is set. The constructor registers the default DeletedDate parameter before any caller
    ''' condition.
    ''' </summary>
    Class FilterArguments : Inherits BaseFilterArguments

        Public Sub New()
            AddDefaultDeletedDateParameter(ProductGroup.TABLE_NAME, "DeletedDate")
        End Sub

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductGroup.TABLE_NAME, "ProductGroupID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ProductGroup.TABLE_NAME, "ProductGroupID", DbType.Int32, value, arithOperator)
            End Set
        End Property

#Region " Partial Class Definitions "

        Public Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ProductGroup.TABLE_NAME, "ProductGroupCode", "")
            End Get
            Set(ByVal value As String)
                ' Text filters are sent as DbType.AnsiString, while the save command sends the
                ' same columns as DbType.String.
                SetFilter(ProductGroup.TABLE_NAME, "ProductGroupCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ProductGroup.TABLE_NAME, ProductGroup.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(ProductGroup.TABLE_NAME, ProductGroup.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(ProductGroup.TABLE_NAME, "DeletedDate", #12:00:00 AM#)
            End Get
            Set(ByVal Value As Date)
                SetFilter(ProductGroup.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on DeletedDate through SetDateRange, rather than a single operator.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ProductGroup.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(ProductGroup.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(ProductGroup.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(ProductGroup.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(ProductGroup.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(ProductGroup.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property PaymentMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ProductGroup.TABLE_NAME, "PaymentMethodID", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(ProductGroup.TABLE_NAME, "PaymentMethodID", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property InverseLookupFilter(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(ProductGroup.TABLE_NAME, "InverseLookupFilter", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(ProductGroup.TABLE_NAME, "InverseLookupFilter", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property ExclusiveLookupFilter(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(ProductGroup.TABLE_NAME, "ExclusiveLookupFilter", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(ProductGroup.TABLE_NAME, "ExclusiveLookupFilter", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property GlCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ProductGroup.TABLE_NAME, "GLCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(ProductGroup.TABLE_NAME, "GLCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GlDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ProductGroup.TABLE_NAME, "GLDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(ProductGroup.TABLE_NAME, "GLDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CreditGlCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ProductGroup.TABLE_NAME, "CreditGLCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(ProductGroup.TABLE_NAME, "CreditGLCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CreditGlDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ProductGroup.TABLE_NAME, "CreditGLDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(ProductGroup.TABLE_NAME, "CreditGLDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

#End Region

    End Class

#End Region

#Region " FieldNames "
    Partial Class FieldNames

        ''' <summary>
        ''' Id and ProductGroupId both name the ProductGroupID column.
        ''' </summary>
        Public Const Id As String = "ProductGroupID"
        Public Const ProductGroupId As String = "ProductGroupID"
        Public Const ProductGroupCode As String = "ProductGroupCode"
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const PaymentMethodId As String = "PaymentMethodID"
        Public Const InverseLookupFilter As String = "InverseLookupFilter"
        Public Const ExclusiveLookupFilter As String = "ExclusiveLookupFilter"
        Public Const GlCode As String = "GLCode"
        Public Const GlDescription As String = "GLDescription"
        Public Const CreditGlCode As String = "CreditGLCode"
        Public Const CreditGlDescription As String = "CreditGLDescription"
        ''' <summary>
        ''' Same column list and order as GetOpenRecordSelect.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductGroupID, ProductGroupCode, ProductGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, PaymentMethodID, InverseLookupFilter, ExclusiveLookupFilter, GLCode, GLDescription, CreditGLCode, CreditGLDescription FROM [dbo].[ProductGroup]"

        ''' <summary>
        ''' The order matches mDataTableInit; GetFieldNames and InitDataRow both take their field
        ''' lists from this method.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {"ProductGroupID", ProductGroupCode, ProductGroup.DISPLAY_FIELDNAME, DeletedDate, CreatedDateTime, ConcurTimeStamp, PaymentMethodId, InverseLookupFilter, ExclusiveLookupFilter, GlCode, GlDescription, CreditGlCode, CreditGlDescription}
        End Function

    End Class
#End Region

End Class
