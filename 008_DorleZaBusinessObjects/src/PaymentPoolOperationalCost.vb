' Maps one row of [dbo].[PaymentPoolOperationalCost] to a business object held in an in-memory
' DataRow, mDataRow. Each row links a payment pool to a sundry cost type and carries a rate and a
' GST flag. Property getters and setters read and write that row directly, while AddNew,
' OpenRecord and RecordData fill it. SaveRecord turns the row into an INSERT or a
' timestamp-checked UPDATE, and their output parameters write the new id and ConcurTimeStamp back
' into it. For WinForms and WebAPI client types, saves, deletes, lists and generic operations go
' to mSysArgs.DalvaVanProvider, and the local SQL paths run only for other client types. The
' nested FilterArguments class builds the criteria every query and delete uses, and FieldNames
' holds the column names shared by the SQL, the parameters and the DataTable schema.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql

Imports DorleZa.Models
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.Structures

Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Business object for one payment pool operational cost row; it also serves as an
''' ICharacteristicParent, so OperationalCostCharacteristic rows are looked up by this record's id
''' in GetCharacteristics.
''' </summary>
<DataContract()>
Public Class PaymentPoolOperationalCost
    Inherits BaseBusinessClass
    Implements ICharacteristicParent

    ''' <summary>
    ''' Column name of the payment pool foreign key. It is reused as the display and find member,
    ''' the DataTable column name, the filter column and the insert/update parameter name, so
    ''' changing it changes all of these together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PaymentPoolId"

    ''' <summary>
    ''' Caption copied into ClassNameAsWords by NewCommon; DeleteRecord builds its "Unable to
    ''' delete" message from ClassNameAsWords.
    ''' </summary>
    Public Const ClassNameToText As String = "Payment Pool Operational Cost"
    Public Const TABLE_NAME As String = "[dbo].[PaymentPoolOperationalCost]"

    ''' <summary>
    ''' Cached related records, built lazily by the PaymentPool and SundryCostType properties and
    ''' reopened whenever the matching foreign key no longer equals the cached record's ID.
    ''' </summary>
    Private _paymentPool As PaymentPool
    Private _sundryCostType As SundryCostType


    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Error text attached to the ConcurTimeStamp field when ValidateRecordUsingDatabase finds that
    ''' the stored timestamp no longer matches the one held in memory.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Local list query for ListAsDataTable. It returns only the key and PaymentPoolId captioned
    ''' [Payment Pool], and it is paired with LIST_SQL_ORDER_BY when OptionalStringArgument is
    ''' empty.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentPoolOperationalCostId, PaymentPoolId As [Payment Pool] FROM [dbo].[PaymentPoolOperationalCost]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolId"

    ''' <summary>
    ''' Hands the base class a filter of this table's own FilterArguments type, whose constructor
    ''' already adds the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PaymentPoolOperationalCost.FilterArguments
    End Function

#Region "Interface"

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. For example,
    ''' "ID" becomes PaymentPoolOperationalCostId and "PaymentPoolId" maps to itself through
    ''' DISPLAY_FIELDNAME. Any other name, such as ParentId, PaymentPool or SundryCostType, raises
    ''' NotSupportedException instead of returning a value.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim fieldName As String

        Select Case m.Name
            Case "ID"
                fieldName = FieldNames.PaymentPoolOperationalCostId
            Case DISPLAY_FIELDNAME
                fieldName = FieldNames.PaymentPoolId
            Case "SundryCostTypeId"
                fieldName = FieldNames.SundryCostTypeId
            Case "Rate"
                fieldName = FieldNames.Rate
            Case "GstApplicable"
                fieldName = FieldNames.GstApplicable
            Case "DeletedDate"
                fieldName = FieldNames.DeletedDate
            Case "CreatedDateTime"
                fieldName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                fieldName = FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return fieldName

    End Function

#End Region

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#Region "Properties"

#Region "Overridden Methods"
    Public Overrides Function ToString() As String
        ' Overridden to provide generic / specific Base ComboBoxes in SystemConfiguration Lists
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' Builds the description from the payment pool id alone, so a row with PaymentPoolId 7 reads
    ''' "7" and a row still at the -1 column default reads "-1".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get

            Dim strValue As New System.Text.StringBuilder

            If strValue.Length > 0 Then
                strValue.Append(", ")
            End If

            strValue.Append(PaymentPoolId.ToString)

            Return strValue.ToString
        End Get
    End Property
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    ''' <summary>
    ''' The primary key and the value member both name PaymentPoolOperationalCostId, while the
    ''' display and find members use PaymentPoolId.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PaymentPoolOperationalCostId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PaymentPoolOperationalCostId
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
    ''' Reads the primary key and maps DBNull to 0, which OpenRecord and DeleteRecord treat as "not
    ''' specified". The setter stores DBNull for Nothing or DBNull and stores any other value as
    ''' given.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item(FieldNames.PaymentPoolOperationalCostId)) Then
                Return 0
            Else
                Return mDataRow.Item(FieldNames.PaymentPoolOperationalCostId)
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item(FieldNames.PaymentPoolOperationalCostId) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.PaymentPoolOperationalCostId) = value
            End If
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Payment pool foreign key. The getter casts the column directly, so it returns the -1 column
    ''' default until a real pool id is assigned, and ValidateRecord rejects that value.
    ''' </summary>
    <DisplayName("Payment Pool")>
    <RadPropertyKey("[dbo].[PaymentPoolOperationalCost]", "PaymentPoolId")>
    <Required(ErrorMessage:="Payment Pool is required")>
    <UIHint("DDLPaymentPools")>
    <RadListFilter(True, 0)>
    Public Property PaymentPoolId() As Integer
        Get
            Return CType(mDataRow.Item(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(DISPLAY_FIELDNAME) = value
        End Set
    End Property
    ''' <summary>
    ''' Returns a PaymentPool that follows PaymentPoolId. On first use a blank record is created,
    ''' and on each read the cached record is reopened if its ID differs from PaymentPoolId; for
    ''' example, after PaymentPoolId changes from 3 to 5, the next read opens pool 5.
    ''' </summary>
    Public ReadOnly Property PaymentPool() As PaymentPool
        Get
            If _paymentPool Is Nothing Then
                _paymentPool = New PaymentPool(mSysArgs, mDbTransaction)
                _paymentPool.AddNew()
            End If
            With _paymentPool
                If CInt(.ID) <> PaymentPoolId Then
                    ' -1 is the column default from mDataTableInit, so an unassigned pool produces
                    ' a blank record through AddNew rather than an open of id -1.
                    If PaymentPoolId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PaymentPoolId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing, so the next read builds a
                            ' fresh record instead of returning one left half-opened by the failed
                            ' call.
                            _paymentPool = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentPool
        End Get
    End Property

    ''' <summary>
    ''' Sundry cost type foreign key. Like PaymentPoolId, it defaults to -1 and must be set to a
    ''' real id before ValidateRecord accepts the row.
    ''' </summary>
    <DisplayName("Sundry Cost Type")>
    <RadPropertyKey("[dbo].[PaymentPoolOperationalCost]", "SundryCostTypeId")>
    <Required(ErrorMessage:="Sundry Cost Type is required")>
    <UIHint("DDLSundryCostTypes")>
    <RadListFilter(True, 0)>
    Public Property SundryCostTypeId() As Integer
        Get
            Return CType(mDataRow.Item(FieldNames.SundryCostTypeId), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(FieldNames.SundryCostTypeId) = value
        End Set
    End Property

    ''' <summary>
    ''' Follows SundryCostTypeId in the same way PaymentPool follows PaymentPoolId: it is created
    ''' blank on first use, reset with AddNew at -1, reopened when the id changes, and cleared
    ''' before an ApplicationException when the open fails.
    ''' </summary>
    Public ReadOnly Property SundryCostType() As SundryCostType
        Get
            If _sundryCostType Is Nothing Then
                _sundryCostType = New SundryCostType(mSysArgs, mDbTransaction)
                _sundryCostType.AddNew()
            End If
            With _sundryCostType
                If CInt(.ID) <> SundryCostTypeId Then
                    If SundryCostTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(SundryCostTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _sundryCostType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _sundryCostType
        End Get
    End Property

    ''' <summary>
    ''' Rate is stored as a Decimal and sent as a Decimal parameter. ValidateRecord rejects exactly
    ''' 0, so a negative rate passes validation.
    ''' </summary>
    <DisplayName("Rate")>
    <RadPropertyKey("[dbo].[PaymentPoolOperationalCost]", "Rate")>
    <StringLength(12)>
    <Required(ErrorMessage:="Rate is required")>
    Public Property Rate() As Decimal
        Get
            Return CType(mDataRow.Item(FieldNames.Rate), Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow.Item(FieldNames.Rate) = value
        End Set
    End Property

    ''' <summary>
    ''' GST flag; the column defaults to False and is written as a Boolean parameter on both insert
    ''' and update.
    ''' </summary>
    <DisplayName("Gst Applicable")>
    <RadPropertyKey("[dbo].[PaymentPoolOperationalCost]", "GstApplicable")>
    <UIHint("CheckBox")>
    Public Property GstApplicable() As Boolean
        Get
            Return CType(mDataRow.Item(FieldNames.GstApplicable), Boolean)
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item(FieldNames.GstApplicable) = value
        End Set
    End Property

    ''' <summary>
    ''' Soft-delete marker. The setter keeps RecordIsDeleted in step with the date, and DeleteRecord
    ''' compares the date with the server date to decide whether the row already counts as deleted.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[PaymentPoolOperationalCost]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CType(mDataRow.Item(FieldNames.DeletedDate), DateTime)
        End Get
        Set(ByVal value As DateTime)
            ' A Nothing DateTime is stored as Constants.EmptyDateValue, so both mean "not
            ' deleted"; any other value marks the record deleted.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow.Item(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. AddNew stamps it with the local clock, the INSERT does not send it, and a
    ''' DBNull column is returned as Nothing.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[PaymentPoolOperationalCost]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item(FieldNames.CreatedDateTime), DateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row version used for optimistic concurrency. The UPDATE matches on it, both commands read
    ''' the fresh value back, and IsTimeStampCurrent compares it with the stored row before a save.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[PaymentPoolOperationalCost]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow.Item(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property
#End Region

#Region "Overridden BusinessBase Functions"

#Region "AddNew & Clone"

    ''' <summary>
    ''' Replaces mDataRow with a fresh row from CreateDataRow, so values previously loaded on this
    ''' instance are dropped. The column defaults give id 0, both foreign keys -1, Rate 0 and
    ''' GstApplicable False, and OldId 0 with mbIsNew True makes the next save an INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' initialize fields with default values where necessary
        mDataRow.Item(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the current field values but zeroes the key and marks the object new, so the next
    ''' SaveRecord inserts a copy instead of updating the source row. The ConcurTimeStamp left in
    ''' the row is bound only as an output parameter on insert.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0
        mDataRow.Item(FieldNames.PaymentPoolOperationalCostId) = 0
    End Sub

#End Region

#Region "Record Exists"

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function
    ''' <summary>
    ''' A DBNull value returns False without a query. Any other value is converted with CType to
    ''' Integer and looked up by primary key through the filter overload; a value that cannot be
    ''' converted raises an exception.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then Return False

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        With datFilterArgs
            .ClearFilterParameters()
            .Id() = CType(value, Integer)
            Return RecordExists(datFilterArgs)

        End With

    End Function

#End Region

#Region "Init Data Row"
    ''' <summary>
    ''' A throwaway instance supplies an empty row with this class's columns and defaults. That row,
    ''' the caller's row and FieldNames.ToArray are passed to the base InitDataRow overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

        Dim targetDataRow As DataRow

        targetDataRow = New PaymentPoolOperationalCost(mSysArgs, mDbTransaction).mDataTable.NewRow()

        InitDataRow(dataRow, targetDataRow, PaymentPoolOperationalCost.FieldNames.ToArray)

    End Sub
#End Region

#Region "GetIdByCode"

    Public Function GetIdByCode(value As String) As Integer
        ' Delegates to the base generic lookup, with the result typed as Integer.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region "GetFieldNames"

    Public Overrides Function GetFieldNames() As String()
        ' Returns the same eight column names that mDataTableInit creates and GetOpenRecordSelect
        ' reads.
        Return PaymentPoolOperationalCost.FieldNames.ToArray
    End Function

#End Region

#Region "Open Record"

    ''' <summary>
    ''' A value of 0 fails at once without touching the database, and so does Nothing, because CType
    ''' converts it to 0. Any other value is opened by primary key through
    ''' OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
            With datFilterArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer)
                Return OpenRecordByFilterArguments(datFilterArgs)
            End With
        End If

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

#End Region

#Region "Save"

    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' The insert-or-update action is fixed from mbIsNew first, so both the delegated path and the
    ''' local path broadcast the right event. Locally the record is validated in memory and then
    ''' against the database, and an unchanged record returns Successful without SQL. Otherwise one
    ''' INSERT or UPDATE runs; then the id and timestamp are copied back, an audit is written, the
    ''' row's changes are accepted and the object stops being new.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim returnResult As IMethodResult = New MethodResult
        Dim strAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            strAction = IObjectEvents.zalbeRexAction.zalbeRexInsert
        Else
            strAction = IObjectEvents.zalbeRexAction.zalbeRexUpdate
        End If

        ' WinForms and WebAPI clients hand the whole save to DalvaVanProvider. Local validation,
        ' the concurrency check and the SQL below run only for the other client types, which fall
        ' through Case Else.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rAppWinForms, ISystemArguments.ClientTypeIndex.rAppWebAPI
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(strAction, ID)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.SaveUnsuccessful
                End If
                Return result
            Case Else
        End Select

        ' ReOpenRequired is reset on every local save and set True only when the statement affects
        ' no rows, which tells the caller that the in-memory copy is stale.
        ReOpenRequired = False
        ' Field errors and the concurrency error go into one list, so a single call can report,
        ' for example, a -1 payment pool, a zero Rate and a stale timestamp together.
        Dim colErrors As List(Of IValidateRecordResult) = ValidateRecord()

        ValidateRecordUsingDatabase(colErrors)

        If colErrors.Count > 0 Then
            Return New MethodResult(colErrors)

        Else
            ' HasChanges is checked only after validation, so an unchanged but invalid record
            ' still returns its validation errors.
            If HasChanges Then
                Try
                    ' Create Insert/Update SqlDbCommand
                    Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim intChanges As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    ' Because the UPDATE's WHERE also matches ConcurTimeStamp, a row changed by
                    ' another user since it was read affects 0 rows. That case returns NoChanges
                    ' instead of raising an exception.
                    If intChanges = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NoChanges)
                    Else
                        ' Update any non-Primary Key Identity fields if its a new row
                        If mbIsNew Then
                            ' For an insert, ReturnId holds SCOPE_IDENTITY() from the same batch,
                            ' so the new key is in the row before OldId is taken from ID further
                            ' down.
                            mDataRow.Item(FieldNames.PaymentPoolOperationalCostId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                        End If

                        ' Set any other non-Primary Key fields updated from the Stored Procedure
                        If "ConcurTimeStamp".Length > 0 Then
                            mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                        End If

                        ' The audit and the broadcast both run after the key and timestamp are
                        ' stored, so they see the saved id.
                        SaveRecordAudit(strAction)

                        ' Save any changes to DataTable
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then Broadcast(strAction, ID)

                        ' Finished with new record, set flag for future saves
                        OldId = ID
                        ' OldId now holds the saved key, which CreateUpdateDbCommand binds as
                        ' @WhereId on the next save, and clearing mbIsNew makes that save an
                        ' UPDATE.
                        mbIsNew = False

                        returnResult.Result = IMethodResult.MethodResultStatus.Successful
                    End If
                Catch ex As Exception
                    ' Any exception from building or running the command, the audit or the
                    ' broadcast becomes a failed result with this caption instead of propagating.
                    ' Values already written into the row, such as a new id, stay in it.
                    returnResult = New MethodResult("Error Saving Payment Pool Operational Cost", ex)
                End Try
            Else

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            Return returnResult
        End If

    End Function

    ''' <summary>
    ''' Synchronises link rows for one payment pool from a checked list: parentId is the
    ''' PaymentPoolId, and each checked or unchecked value is a SundryCostTypeId. For example, with
    ''' parent 7, checked {4, 5}, unchecked {6}, and rows (7,4) and (7,6) already present, only
    ''' (7,5) is inserted and only (7,6) is deleted.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object,
                                                  unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        ' WinForms and WebAPI clients delegate to DalvaVanProvider. Only other client types run the
        ' loops below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rAppWinForms, ISystemArguments.ClientTypeIndex.rAppWebAPI
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.SaveUnsuccessful
                End If
                Return result
            Case Else
        End Select

        Dim intUniqueParentId As Integer = CInt(parentId)
        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        With datFilterArgs

            'Add CheckedValues
            Dim intValue As Integer
            For intCount As Integer = 0 To checkedValues.Length - 1
                intValue = CInt(checkedValues(intCount))
                .ClearFilterParameters()
                .PaymentPoolId() = intUniqueParentId
                .SundryCostTypeId() = intValue
                ' AddNew reuses this instance, so each inserted link replaces whatever record it
                ' held. Each insert is saved with broadcasts off.
                If Not RecordExists(datFilterArgs) Then
                    AddNew()
                    PaymentPoolId = intUniqueParentId
                    SundryCostTypeId = intValue
                    Dim result As IMethodResult = SaveRecord(False)
                    ' The first failed insert returns immediately; rows saved by earlier
                    ' iterations are not removed here, and the unchecked loop does not run.
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If
                End If
            Next

            'Remove UnChecked
            Dim intUnCheckedValue As Integer
            For intCount As Integer = 0 To unCheckedValues.Length - 1
                intUnCheckedValue = CInt(unCheckedValues(intCount))
                .ClearFilterParameters()
                .PaymentPoolId() = intUniqueParentId
                .SundryCostTypeId() = intUnCheckedValue
                If RecordExists(datFilterArgs) Then
                    ' EnforceDelete is set on this instance and not reset afterwards, so it stays
                    ' True for later deletes made through the same object.
                    EnforceDelete = True
                    ' Deletes every row matching the pool and sundry cost type, with broadcasts
                    ' off and warnings ignored.
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(datFilterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If
                End If
            Next

        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region "Create Insert DbCommand"

    ''' <summary>
    ''' The command type follows mbIsNew, while bIsInsert only sets the timestamp parameter's
    ''' direction. SaveRecord passes mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim dbCommand As DbCommand
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand

    End Function

#Region "CreateInsertDbCommand"

    ''' <summary>
    ''' Builds a parameterized INSERT of the five writable columns; the key, CreatedDateTime and
    ''' ConcurTimeStamp are not sent.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim strSql As New System.Text.StringBuilder
        strSql.Append("INSERT INTO [dbo].[PaymentPoolOperationalCost](")
        strSql.Append(FieldNames.PaymentPoolId)
        strSql.Append(", ")
        strSql.Append(FieldNames.SundryCostTypeId)
        strSql.Append(", ")
        strSql.Append(FieldNames.Rate)
        strSql.Append(", ")
        strSql.Append(FieldNames.GstApplicable)
        strSql.Append(", ")
        strSql.Append(FieldNames.DeletedDate)
        strSql.Append(") VALUES(")
        strSql.Append(" @PaymentPoolId")
        strSql.Append(", @SundryCostTypeId")
        strSql.Append(", @Rate")
        strSql.Append(", @GstApplicable")
        strSql.Append(", @DeletedDate")
        ' The second statement in the batch reads SCOPE_IDENTITY() into @ReturnId and the new
        ' row's timestamp into @ConcurTimeStamp. SaveRecord then copies both into mDataRow.
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolOperationalCost] WHERE PaymentPoolOperationalCostId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSql.ToString)

    End Function

#End Region

#Region "CreateUpdateDbCommand"

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim strSql As New System.Text.StringBuilder
        strSql.Append("UPDATE [dbo].[PaymentPoolOperationalCost] SET ")
        strSql.Append(SaveRecordUpdateSQLGet())
        strSql.Append(" WHERE PaymentPoolOperationalCostId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT runs whether or not the UPDATE matched and returns the row's current
        ' timestamp; @ReturnId simply echoes @WhereId.
        strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolOperationalCost] WHERE PaymentPoolOperationalCostId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(strSql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand

    End Function

#End Region

#Region "AddParameters"

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand,
                                                                   ByVal bIsInsert As Boolean)

        With Me
            myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, .PaymentPoolId)
            myDb.AddInParameter(myDbCommand, FieldNames.SundryCostTypeId, DbType.Int32, .SundryCostTypeId)
            myDb.AddInParameter(myDbCommand, FieldNames.Rate, DbType.Decimal, .Rate)
            myDb.AddInParameter(myDbCommand, FieldNames.GstApplicable, DbType.Boolean, .GstApplicable)
            myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, .DeletedDate)

            ' The command must be a SqlClient.SqlCommand for this cast to succeed. On insert the
            ' timestamp is output only; on update it carries the held value into the WHERE and is
            ' then overwritten by the trailing SELECT.
            With CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
                If bIsInsert Then
                    .Direction = ParameterDirection.Output
                Else
                    .Direction = ParameterDirection.InputOutput
                    .Value = ConcurTimeStamp
                End If
            End With

            ' add handling for any Identity Fields
            myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
        End With
    End Sub

#End Region
#End Region

#End Region

#Region "Validate"

#Region "Validate Record"

    ''' <summary>
    ''' Checks only in-memory values and records every failure rather than stopping at the first.
    ''' Each error is keyed by its column name, so callers can tie the message to a field.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim colErrors As New List(Of IValidateRecordResult)

        ' Both 0 and the -1 column default are rejected here.
        If PaymentPoolId = 0 OrElse PaymentPoolId = -1 Then
            colErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Payment Pool must be specified."))
        End If
        If SundryCostTypeId = 0 OrElse SundryCostTypeId = -1 Then
            colErrors.Add(New ValidateRecordResult(FieldNames.SundryCostTypeId, "Sundry Cost Type must be specified."))
        End If
        ' Only exactly 0 is rejected; the column default is 0, so a new row fails here until a
        ' rate is set.
        If Rate = 0 Then
            colErrors.Add(New ValidateRecordResult(FieldNames.Rate, "Rate must be specified."))
        End If
        Return colErrors
    End Function

#End Region
#Region "Validate Record Using Database"

    ''' <summary>
    ''' Overridable, so a subclass can add database-side checks; here the only check is the
    ''' timestamp comparison. Errors are appended to the caller's list rather than returned.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' FieldNames.ConcurTimeStamp is a non-empty constant, so the early True is never taken. The
    ''' check looks up the stored row by OldId together with the held timestamp through the base
    ''' overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim filterArgs As New PaymentPoolOperationalCost.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id() = CInt(OldId)
                .ConcurTimeStamp() = ConcurTimeStamp
                Return IsTimeStampCurrent(filterArgs)
            End With

        End If

    End Function

#End Region

#End Region

#Region "Delete"

#Region "Delete Record"

    ''' <summary>
    ''' Deletes by primary key. For local clients the record is first opened into this instance,
    ''' replacing its current row. It is then checked by DeleteRecordOK, its children are removed by
    ''' DeleteChildren, and a DELETE by key runs, followed by the audit and the optional broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals(0) is True only for a boxed Integer 0. A zero of another numeric type, such as a
        ' Long, does not match and goes on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where PaymentPoolOperationalCostId has not been specified.")
        End If

        ' WinForms and WebAPI clients delegate the delete to DalvaVanProvider, including the
        ' EnforceDelete flag.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rAppWinForms, ISystemArguments.ClientTypeIndex.rAppWebAPI
                Dim result As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.zalbeRexDelete, value)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.SaveUnsuccessful
                End If
                Return result
            Case Else

        End Select

        Try

            Dim datMethodResult As IMethodResult = OpenRecord(value)

            ' A DeletedDate earlier than the server's current date counts as already deleted.
            ' Unless EnforceDelete is set, the call returns Successful without touching the row.
            ' This check runs only after OpenRecord succeeded.
            If datMethodResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            ' When OpenRecord fails, its result and error are returned unchanged.
            If datMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return datMethodResult
            End If

            ' DeleteRecordOK is called with ignoreWarnings True whatever the caller passed, so at
            ' this step only errors stop the delete.
            datMethodResult = DeleteRecordOK(value, True)
            If datMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return datMethodResult
            End If

            ' The key is converted to Integer for DeleteChildren, which here always reports
            ' Successful.
            datMethodResult = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)

            If datMethodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return datMethodResult
            End If

            ' delete actual record
            Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
            With datFilterArgs
                .ClearFilterParameters()
                .Id() = CType(value, Integer)
                Using cmd As DbCommand = CreateDeleteDbCommand(datFilterArgs)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                End Using
                ' RecordIsDeleted is set on this instance after the DELETE, then the audit and the
                ' optional delete broadcast run with the original key value.
                RecordIsDeleted = True
                DeleteRecordAudit()
                If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.zalbeRexDelete, value)
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End With

        Catch ex As Exception
            ' Only this exception type with this Number gets the message rewritten by
            ' CreateForeignKeyConstraintErrorMessage. Every other exception is wrapped with its
            ' raw message.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                ' Foreign Key exception ... return a more user friendly error message
                Dim strErrorMessage As String = CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message)
                Return New MethodResult(strErrorMessage, ex)
            Else
                Return New MethodResult("Error Deleting 'Payment Pool Operational Cost' Record: " & ex.Message, ex)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Delegated clients get their error and warning text and status from the provider. Locally the
    ''' checks run in a fixed order. An error message is returned first, even when warnings are
    ''' ignored. Otherwise ignoreWarnings yields a fresh Successful result. Otherwise a warning
    ''' message returns the result still marked Failed. With neither message, the result becomes
    ''' Successful.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rAppWinForms, ISystemArguments.ClientTypeIndex.rAppWebAPI
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
        End Select

        Dim strName As String = ClassNameAsWords

        If Len(result.ErrorMessage) > 0 Then
            Return result

        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        ElseIf Len(result.WarningMessage) > 0 Then
            Return result

        Else
            result.Result = IMethodResult.MethodResultStatus.Successful
            Return result
        End If

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean,
                                                 ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' Delegates to the base overload with a fresh instance built from mSysArgs alone, so that
        ' instance does not receive this instance's mDbTransaction.
        Return DeleteRecordsByIds(New PaymentPoolOperationalCost(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' Uses a new filter that holds only the default DeletedDate parameter added by its
    ''' constructor, with broadcasts off and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments

        Return DeleteRecordsByFilterArguments(datFilterArgs, False, False)

    End Function

#End Region

#Region "DeleteChildren"

    ''' <summary>
    ''' Removes no child records; the Try always produces Successful, so DeleteRecord continues to
    ''' the DELETE.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As IMethodResult

        Try
            result = New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            result = New MethodResult("Error deleting child records for Payment Pool Operational Cost", ex)
        End Try

        Return result

    End Function

#End Region

#Region "Delete Records by FilterArgs"

    ''' <summary>
    ''' Shared by the two DeleteRecordsBy methods below. When EnforceDelete is set, the new filter's
    ''' parameters are cleared before the caller adds its single criterion.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PaymentPoolOperationalCost.FilterArguments

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        If EnforceDelete Then datFilterArgs.ClearFilterParameters()
        Return datFilterArgs

    End Function

    ''' <summary>
    ''' Deletes the rows of one payment pool that the filter matches, passing the caller's broadcast
    ''' and warning flags to the base delete.
    ''' </summary>
    Public Function DeleteRecordsByPaymentPoolId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean,
                                                 ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim datFilterArgs As PaymentPoolOperationalCost.FilterArguments = GetDeleteFilterArguments()
        datFilterArgs.PaymentPoolId() = value


        Return DeleteRecordsByFilterArguments(datFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same as DeleteRecordsByPaymentPoolId, but the single criterion is the sundry cost type.
    ''' </summary>
    Public Function DeleteRecordsBySundryCostTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean,
                                                    ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim datFilterArgs As PaymentPoolOperationalCost.FilterArguments = GetDeleteFilterArguments()
        datFilterArgs.SundryCostTypeId() = value


        Return DeleteRecordsByFilterArguments(datFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "ReActivate"

    ''' <summary>
    ''' Loads the record into a separate instance, resets DeletedDate to EmptyDateValue, which also
    ''' clears RecordIsDeleted through the setter, and saves it. If either the open or the save
    ''' fails, it throws InvalidOperationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' The DeletedDate name is a non-empty constant, so this early return is not taken.
        If FieldNames.DeletedDate.Length = 0 Then Return
        Dim datParent As New PaymentPoolOperationalCost(mSysArgs, Me.mDbTransaction)
        Dim result As IMethodResult = datParent.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ' Captured before the next line clears the date: a record deleted at 10:30 passes 10:29 on
        ' to ReActivateChildRecords.
        Dim originalDeletedDate As DateTime = datParent.DeletedDate.AddMinutes(-1)
        datParent.DeletedDate = Constants.EmptyDateValue
        result = datParent.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Has no body, so reactivating a cost changes only its own row.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region

#End Region

#Region "List functions"

    ''' <summary>
    ''' Runs the full-column SELECT with the caller's filter and wraps each returned row in its own
    ''' instance, sharing this instance's system arguments and transaction.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of PaymentPoolOperationalCost)

        Dim colList As New List(Of PaymentPoolOperationalCost)

        Dim dt As DataTable
        Dim record As PaymentPoolOperationalCost
        Dim strSqlSelect As String = "SELECT  PaymentPoolOperationalCostId, PaymentPoolId, SundryCostTypeId, Rate, GstApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolOperationalCost]"
        Dim strSqlWhere As String = String.Empty
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSqlSelect, strSqlWhere)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each dr As DataRow In dt.Rows
            record = New PaymentPoolOperationalCost(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dr)
            colList.Add(record)
        Next

        Return colList

    End Function

    ''' <summary>
    ''' Starts from a new FilterArguments, so the constructor's default DeletedDate parameter is
    ''' part of the query.
    ''' </summary>
    Public Function PaymentPoolOperationalCosts() As IQueryable(Of PaymentPoolOperationalCost)

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments

        Return PaymentPoolOperationalCosts(datFilterArgs)

    End Function
    ''' <summary>
    ''' Loads every matching row into memory first; the IQueryable is built over an array, so
    ''' further LINQ operators run in memory, not in SQL.
    ''' </summary>
    Private Function PaymentPoolOperationalCosts(filterArgs As IFilterArguments) As IQueryable(Of PaymentPoolOperationalCost)

        Dim colList = New List(Of PaymentPoolOperationalCost)
        Dim dt As DataTable
        Dim record As PaymentPoolOperationalCost
        Dim strSqlSelect = "SELECT  PaymentPoolOperationalCostId, PaymentPoolId, SundryCostTypeId, Rate, GstApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolOperationalCost]"
        Dim strSqlWhere As String = String.Empty
        Using cmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSqlSelect, strSqlWhere)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each dr As DataRow In dt.Rows
            record = New PaymentPoolOperationalCost(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dr)
            colList.Add(record)
        Next

        Return colList.ToArray().AsQueryable()

    End Function

    Public Overrides Function ListAsDataTable() As DataTable

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments

        Return ListAsDataTable(datFilterArgs)

    End Function
    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported; any other value throws
    ''' NotImplementedException. The WHERE comes from Data.CreateWhereFromArrayList, and rows are
    ''' ordered by PaymentPoolId.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' WinForms and WebAPI clients get their list from DalvaVanProvider, and the SQL below is
        ' not used for them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rAppWinForms, ISystemArguments.ClientTypeIndex.rAppWebAPI
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
        End Select

        Dim strSelect As String
        Dim strFrom As String
        Dim strFinalWhere As String
        Dim strFinalOrderBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelect = LIST_SQL
                strFinalOrderBySql = LIST_SQL_ORDER_BY
                strFrom = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strFinalWhere = Data.CreateWhereFromArrayList(filterArgs)

        Dim dt As DataTable
        Using cmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSelect, strFinalWhere, strFinalOrderBySql, strFrom)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Return dt

    End Function


#Region "FetchListForComboControl"

    ''' <summary>
    ''' Uses a new filter, so the default DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments

        Return FetchListForComboControl(datFilterArgs)

    End Function
    ''' <summary>
    ''' Returns the key as [ID] and the pool description. The LEFT OUTER JOIN keeps cost rows whose
    ''' pool row is missing, with a null description, and the rows are sorted by that description.
    ''' Any non-empty OptionalStringArgument throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim strSelect As String
        Dim strOrderBySql As String
        Dim strFrom As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strFrom = ""
                strOrderBySql = ""
                strSelect = "SELECT " & _
                            " [dbo].[PaymentPoolOperationalCost].PaymentPoolOperationalCostId As [ID], [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool]" & _
                            " FROM [dbo].[PaymentPoolOperationalCost] " & _
                            " LEFT OUTER JOIN [dbo].[PaymentPool] ON [dbo].[PaymentPoolOperationalCost].PaymentPoolId = [dbo].[PaymentPool].PaymentPoolId"
                strOrderBySql = " ORDER BY dbo.PaymentPool.PaymentPoolDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, strSelect, strWhere, strOrderBySql, strFrom)

    End Function

#Region "List Test Unique"

    ''' <summary>
    ''' Tests whether row is unique within datTable on the field names GetMappedFieldNames returns,
    ''' starting from an empty array.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim arrFieldNames(-1) As String
        arrFieldNames = GetMappedFieldNames(arrFieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, arrFieldNames)

    End Function

#End Region

#End Region

#Region "FetchList"
    ''' <summary>
    ''' Passes an empty ORDER BY, so the result order is left to the database.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object


        ' A missing filter becomes a new FilterArguments, which brings the default DeletedDate
        ' parameter with it.
        If filterArgs Is Nothing Then filterArgs = New PaymentPoolOperationalCost.FilterArguments

        Dim strSelect As String
        Dim strFrom As String
        Dim strWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelect = "SELECT [dbo].[PaymentPoolOperationalCost].PaymentPoolOperationalCostId AS [ID], dbo.PaymentPool.PaymentPoolId, dbo.PaymentPool.PaymentPoolDescription AS [Payment Pool]," & _
                            " dbo.SundryCostType.SundryCostTypeId, dbo.SundryCostType.SundryCostTypeDescription AS [Sundry Cost Type], [dbo].[PaymentPoolOperationalCost].Rate AS [Rate]," & _
                            " [dbo].[PaymentPoolOperationalCost].GstApplicable AS [Gst Applicable]," & _
                            " [dbo].[PaymentPoolOperationalCost].DeletedDate AS [Deleted Date]," & _
                            " [dbo].[PaymentPoolOperationalCost].ConcurTimeStamp AS [Concur Time Stamp]" & _
                            "" & _
                            " FROM [dbo].[PaymentPoolOperationalCost] " & _
                            " INNER JOIN dbo.PaymentPool ON [dbo].[PaymentPoolOperationalCost].[PaymentPoolId] = dbo.PaymentPool.[PaymentPoolId]" & _
                            " INNER JOIN dbo.SundryCostType ON [dbo].[PaymentPoolOperationalCost].[SundryCostTypeId] = dbo.SundryCostType.[SundryCostTypeId]"
                strFrom = ""
                ' This second assignment replaces the first, so the returned list captions the
                ' sundry cost type description column [Operational Cost Type]. The INNER JOINs
                ' drop any cost whose pool or sundry cost type row is missing.
                strSelect = "SELECT [dbo].[PaymentPoolOperationalCost].PaymentPoolOperationalCostId AS [ID], dbo.PaymentPool.PaymentPoolId, dbo.PaymentPool.PaymentPoolDescription AS [Payment Pool]," & _
                            " dbo.SundryCostType.SundryCostTypeId, dbo.SundryCostType.SundryCostTypeDescription AS [Operational Cost Type], [dbo].[PaymentPoolOperationalCost].Rate AS [Rate]," & _
                            " [dbo].[PaymentPoolOperationalCost].GstApplicable AS [Gst Applicable]," & _
                            " [dbo].[PaymentPoolOperationalCost].DeletedDate AS [Deleted Date]," & _
                            " [dbo].[PaymentPoolOperationalCost].ConcurTimeStamp AS [Concur Time Stamp]" & _
                            "" & _
                            " FROM [dbo].[PaymentPoolOperationalCost] " & _
                            " INNER JOIN dbo.PaymentPool ON [dbo].[PaymentPoolOperationalCost].[PaymentPoolId] = dbo.PaymentPool.[PaymentPoolId]" & _
                            " INNER JOIN dbo.SundryCostType ON [dbo].[PaymentPoolOperationalCost].[SundryCostTypeId] = dbo.SundryCostType.[SundryCostTypeId]"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhere = Data.CreateWhereFromArrayList(filterArgs)


        Return FetchList(filterArgs, strSelect, strWhere, orderBySql, strFrom)
    End Function
    ''' <summary>
    ''' For local clients no fetch name is recognised, so every call throws NotImplementedException
    ''' naming the fetch and the class.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rAppWinForms, ISystemArguments.ClientTypeIndex.rAppWebAPI
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' For local clients no method name is handled: errmsg names the method and the class, and the
    ''' call returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rAppWinForms, ISystemArguments.ClientTypeIndex.rAppWebAPI
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select


    End Function
    ''' <summary>
    ''' Same as the string overload: locally every fetch name is rejected through errMsg and False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.rAppWinForms, ISystemArguments.ClientTypeIndex.rAppWebAPI
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

#End Region

    Public Function ListAsPaymentPoolOperationalCosts() As List(Of PaymentPoolOperationalCost)

        ' Passes Nothing rather than a new FilterArguments, so, unlike
        ' PaymentPoolOperationalCosts(), no default DeletedDate parameter is supplied to
        ' Data.CreateCommand.
        Return ListAsPaymentPoolOperationalCosts(Nothing)

    End Function
    ''' <summary>
    ''' Same load-and-wrap loop as ListByFilterArguments, returned as a List.
    ''' </summary>
    Private Function ListAsPaymentPoolOperationalCosts(ByVal filterArgs As IFilterArguments) As List(Of PaymentPoolOperationalCost)

        Dim colList As New List(Of PaymentPoolOperationalCost)
        Dim dt As DataTable
        Dim record As PaymentPoolOperationalCost
        Dim strSqlSelect As String = "SELECT  PaymentPoolOperationalCostId, PaymentPoolId, SundryCostTypeId, Rate, GstApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolOperationalCost]"
        Dim strSqlWhere As String = String.Empty
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSqlSelect, strSqlWhere)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each dr As DataRow In dt.Rows
            record = New PaymentPoolOperationalCost(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dr)
            colList.Add(record)
        Next

        Return colList

    End Function

    ''' <summary>
    ''' Builds instances from the narrower table FetchListWithProperties returns for propertyList;
    ''' FetchParentIds, for example, asks for PaymentPoolId alone.
    ''' </summary>
    Public Function ListAsPaymentPoolOperationalCostsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PaymentPoolOperationalCost)

        Dim colList As New List(Of PaymentPoolOperationalCost)
        Dim dt As DataTable = FetchListWithProperties(filterArgs, propertyList)
        Dim record As PaymentPoolOperationalCost
        For Each dr As DataRow In dt.Rows
            record = New PaymentPoolOperationalCost(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dr)
            colList.Add(record)
        Next
        Return colList
    End Function

#Region "List By Child / Parent Relationship"

    ''' <summary>
    ''' The four ByPaymentPoolId lookups apply the same two criteria, DeletedDate &gt;= deletedDate
    ''' and PaymentPoolId = value. They differ only in result shape: IQueryable, DataTable, List or
    ''' combo table.
    ''' </summary>
    Public Function PaymentPoolOperationalCostsByPaymentPoolId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of PaymentPoolOperationalCost)

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        datFilterArgs.DeletedDate(">=") = deletedDate
        datFilterArgs.PaymentPoolId() = value

        Return PaymentPoolOperationalCosts(datFilterArgs)

    End Function
    Public Function ListAsDataTableByPaymentPoolId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        datFilterArgs.DeletedDate(">=") = deletedDate
        datFilterArgs.PaymentPoolId() = value

        Return ListAsDataTable(datFilterArgs)

    End Function

    Public Function ListAsPaymentPoolOperationalCostsByPaymentPoolId(ByVal value As Integer, deletedDate As DateTime) As List(Of PaymentPoolOperationalCost)

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        datFilterArgs.DeletedDate(">=") = deletedDate
        datFilterArgs.PaymentPoolId() = value

        Return ListAsPaymentPoolOperationalCosts(datFilterArgs)

    End Function
    Public Function FetchListForComboControlByPaymentPoolId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        datFilterArgs.DeletedDate(">=") = deletedDate
        datFilterArgs.PaymentPoolId() = value

        Return FetchListForComboControl(datFilterArgs)

    End Function

    ''' <summary>
    ''' The BySundryCostTypeId lookups mirror the payment pool ones, with SundryCostTypeId = value
    ''' and the same DeletedDate &gt;= deletedDate criterion.
    ''' </summary>
    Public Function PaymentPoolOperationalCostsBySundryCostTypeId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of PaymentPoolOperationalCost)

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        datFilterArgs.DeletedDate(">=") = deletedDate
        datFilterArgs.SundryCostTypeId() = value

        Return PaymentPoolOperationalCosts(datFilterArgs)

    End Function
    Public Function ListAsDataTableBySundryCostTypeId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        datFilterArgs.DeletedDate(">=") = deletedDate
        datFilterArgs.SundryCostTypeId() = value

        Return ListAsDataTable(datFilterArgs)

    End Function

    Public Function ListAsPaymentPoolOperationalCostsBySundryCostTypeId(ByVal value As Integer, deletedDate As DateTime) As List(Of PaymentPoolOperationalCost)

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        datFilterArgs.DeletedDate(">=") = deletedDate
        datFilterArgs.SundryCostTypeId() = value

        Return ListAsPaymentPoolOperationalCosts(datFilterArgs)

    End Function
    Public Function FetchListForComboControlBySundryCostTypeId(ByVal value As Integer, deletedDate As DateTime) As DataTable

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        datFilterArgs.DeletedDate(">=") = deletedDate
        datFilterArgs.SundryCostTypeId() = value

        Return FetchListForComboControl(datFilterArgs)

    End Function

#End Region
    ''' <summary>
    ''' The ByDeletedDate lookups filter only on DeletedDate &gt;= value, across all pools and
    ''' sundry cost types.
    ''' </summary>
    Public Function PaymentPoolOperationalCostsByDeletedDate(ByVal value As DateTime) As IQueryable(Of PaymentPoolOperationalCost)

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        datFilterArgs.DeletedDate(">=") = value

        Return PaymentPoolOperationalCosts(datFilterArgs)

    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        datFilterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(datFilterArgs)

    End Function

    Public Function ListAsPaymentPoolOperationalCostsByDeletedDate(ByVal value As DateTime) As List(Of PaymentPoolOperationalCost)

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        datFilterArgs.DeletedDate(">=") = value

        Return ListAsPaymentPoolOperationalCosts(datFilterArgs)

    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        datFilterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(datFilterArgs)

    End Function


#End Region

#Region "Record Count functions"
    ''' <summary>
    ''' Counts rows for one pool with DeletedDate &gt;= deletedDate through the base RecordCount,
    ''' without loading them.
    ''' </summary>
    Public Function RecordCountByPaymentPoolId(ByVal value As Integer, deletedDate As DateTime) As Integer

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        datFilterArgs.DeletedDate(">=") = deletedDate
        datFilterArgs.PaymentPoolId() = value

        Return RecordCount(datFilterArgs)

    End Function


    ''' <summary>
    ''' Counts rows for one sundry cost type under the same DeletedDate criterion.
    ''' </summary>
    Public Function RecordCountBySundryCostTypeId(ByVal value As Integer, deletedDate As DateTime) As Integer

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        datFilterArgs.DeletedDate(">=") = deletedDate
        datFilterArgs.SundryCostTypeId() = value

        Return RecordCount(datFilterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        datFilterArgs.DeletedDate(">=") = value

        Return RecordCount(datFilterArgs)

    End Function
#End Region

#Region "ListSql"

    Public Overrides Function GetOpenRecordSelect() As String
        ' Same SELECT as FieldNames.OpenRecordSelect; its eight columns match those created in
        ' mDataTableInit.
        Return "SELECT  PaymentPoolOperationalCostId, PaymentPoolId, SundryCostTypeId, Rate, GstApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolOperationalCost]"
    End Function

#End Region

#Region "Constructors"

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
    ''' Sets ClassNameAsWords from ClassNameToText, which error messages such as DeleteRecord's use,
    ''' and turns on UsesDeletedDate for the base class.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

#End Region

#Region "Data Table"

#Region "Record Data"

    ''' <summary>
    ''' The getter converts the current row to a dictionary. The setter copies a dictionary into the
    ''' row and derives OldId, mbIsNew and RecordIsDeleted from it. For example, id 42 with
    ''' DeletedDate EmptyDateValue gives OldId 42, mbIsNew False and RecordIsDeleted False, while id
    ''' 0 makes the object new.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))

            ' A row is created first when none exists, so the setter also works on an instance
            ' that was never opened.
            If mDataRow Is Nothing Then
                NewData()
            End If

            Data.RecordDataToDataRow(value, mDataRow)

            OldId = ID
            mbIsNew = (CInt(mDataRow.Item(FieldNames.PaymentPoolOperationalCostId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region "Initialise"

    ''' <summary>
    ''' Defines the in-memory schema. Its defaults (key 0, both foreign keys -1, Rate 0) mean a new
    ''' row fails ValidateRecord until a pool, a sundry cost type and a non-zero rate are set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        '-------------------------------------------------------------------
        'Create Data Table
        '-------------------------------------------------------------------
        mDataTable = New DataTable

        '-------------------------------------------------------------------
        'Define the Data Table columns
        '-------------------------------------------------------------------
        With mDataTable

            ' Create ID 
            Dim col_id As DataColumn
            col_id = New DataColumn(FieldNames.PaymentPoolOperationalCostId, GetType(Integer))
            col_id.DefaultValue = 0
            .Columns.Add(col_id)

            Dim col_PaymentPoolId As DataColumn
            col_PaymentPoolId = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            col_PaymentPoolId.DefaultValue = -1
            .Columns.Add(col_PaymentPoolId)

            Dim col_SundryCostTypeId As DataColumn
            col_SundryCostTypeId = New DataColumn(FieldNames.SundryCostTypeId, GetType(Integer))
            col_SundryCostTypeId.DefaultValue = -1
            .Columns.Add(col_SundryCostTypeId)

            Dim col_Rate As DataColumn
            col_Rate = New DataColumn(FieldNames.Rate, GetType(Decimal))
            col_Rate.DefaultValue = 0
            .Columns.Add(col_Rate)

            Dim col_GstApplicable As DataColumn
            col_GstApplicable = New DataColumn(FieldNames.GstApplicable, GetType(Boolean))
            col_GstApplicable.DefaultValue = False
            .Columns.Add(col_GstApplicable)

            Dim col_DeletedDate As DataColumn
            col_DeletedDate = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            col_DeletedDate.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col_DeletedDate)

            ' Has no default, so the column is DBNull until AddNew stamps it or a loaded row fills
            ' it; the CreatedDateTime getter maps DBNull to Nothing.
            Dim col_CreatedDateTime As DataColumn
            col_CreatedDateTime = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(col_CreatedDateTime)

            Dim col_ConcurTimeStamp As DataColumn
            col_ConcurTimeStamp = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col_ConcurTimeStamp.DefaultValue = Nothing
            .Columns.Add(col_ConcurTimeStamp)

        End With

    End Sub

#End Region

#End Region

#Region " Costing Methods "

    ''' <summary>
    ''' Plain alias of PaymentPoolId for both reading and writing.
    ''' </summary>
    Public Property ParentId() As Integer
        Get
            Return PaymentPoolId
        End Get
        Set(ByVal value As Integer)
            PaymentPoolId = value
        End Set

    End Property

    ''' <summary>
    ''' Turns cost ids into distinct payment pool ids. The ids are queried in the groups
    ''' InBatches(1000) produces, each with an Ids "=" filter and only PaymentPoolId requested, and
    ''' the results are merged into one table. Distinct then collapses repeats, so two costs in pool
    ''' 7 yield 7 once; exceptions come back inside the ReturnValue instead of being thrown.
    ''' </summary>
    Public Function FetchParentIds(costIds As IEnumerable(Of Integer)) As ReturnValue(Of IEnumerable(Of Integer)) Implements ICharacteristicParent.FetchParentIds
        Try
            Dim returnResult As DataTable = New DataTable()
            For Each batchIds As IEnumerable(Of Integer) In costIds.InBatches(1000)
                Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
                datFilterArgs.Ids("=") = batchIds.ToList
                returnResult.Merge(FetchListWithProperties(datFilterArgs, {DISPLAY_FIELDNAME}))
            Next

            Dim ids As IEnumerable(Of Integer) = (From dr In returnResult Select dr.NzInt(DISPLAY_FIELDNAME)).Distinct
            Return New ReturnValue(Of IEnumerable(Of Integer))(ids)
        Catch ex As Exception
            Return New ReturnValue(Of IEnumerable(Of Integer))(New MethodResult(ex))
        End Try
    End Function

    ''' <summary>
    ''' Opens a separate instance by id and throws ApplicationException with the open's error when
    ''' the status is not Success.
    ''' </summary>
    Public Function GetBusinessObject(objectId As Integer) As BaseBusinessClass Implements ICharacteristicParent.GetBusinessObject


        Dim record As New PaymentPoolOperationalCost(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = record.OpenRecord(objectId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open " & record.ClassNameAsWords & " record. " & result.ErrorMessage)
        Return record

    End Function

    ''' <summary>
    ''' Reads OperationalCostCharacteristic rows with a fixed CharacteristicParentId, UniqueParentId
    ''' equal to this cost's id and DeletedDate strictly greater than deleted, where the other
    ''' lookups here use &gt;=. Only four columns are fetched.
    ''' </summary>
    Public Function GetCharacteristics(value As Integer, deleted As Date) As IEnumerable(Of ICharacteristicValue) Implements ICharacteristicParent.GetCharacteristics
        Dim datFilterArgs As New OperationalCostCharacteristic.FilterArguments
        datFilterArgs.CharacteristicParentId() = 10
        datFilterArgs.UniqueParentId() = value
        datFilterArgs.DeletedDate(">") = deleted
        Dim costRecord As New OperationalCostCharacteristic(mSysArgs, mDbTransaction)
        Return costRecord.ListAsOperationalCostCharacteristicsWithProperties(datFilterArgs, {"CharacteristicValue", "CharacteristicTypeId", "FromDate", "ToDate"})

    End Function

    ''' <summary>
    ''' An id greater than 0 selects that row. An id of 0 or less switches to Id &lt;&gt; -1, so
    ''' ListAsDataTableById(0) lists every row the remaining criteria allow.
    ''' </summary>
    Public Function ListAsDataTableById(objectId As Integer) As DataTable Implements ICharacteristicParent.ListAsDataTableById

        Dim datFilterArgs As New PaymentPoolOperationalCost.FilterArguments
        If objectId > 0 Then
            datFilterArgs.Id() = objectId
        Else
            datFilterArgs.Id("<>") = -1
        End If
        Return ListAsDataTable(datFilterArgs)
    End Function

    Public Function ListAsDataTableByParentId(parentId As Integer) As DataTable Implements ICharacteristicParent.ListAsDataTableByParentId
        ' parentId is passed on as this table's own primary key, not matched against
        ' PaymentPoolId.
        Return ListAsDataTableById(parentId)
    End Function

    Public ReadOnly Property IdFieldName() As String Implements ICharacteristicParent.IdFieldName
        Get
            ' Names the key column that ICharacteristicParent callers use for this record.
            Return FieldNames.PaymentPoolOperationalCostId
        End Get
    End Property

#End Region

#Region "FilterArguments"

    ''' <summary>
    ''' Each property maps to one column of TABLE_NAME. Setting it records a criterion with the
    ''' given operator, default "=", and reading it returns the stored value or a type default (0,
    ''' 0D, False or Nothing). Criteria combine, for example PaymentPoolId = 7 with SundryCostTypeId
    ''' = 4 in SaveCheckedListData.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Gets or sets Primary Key filters.
        ''' </summary>
        ''' <value>List(Of Integer)</value>
        ''' <returns>List(Of Integer)</returns>
        ''' <remarks></remarks>
        Public Overloads Property Ids(Optional arithOperator As String = "=") As List(Of Integer)
            Get
                ' List form of the primary key criterion; FetchParentIds sets it with "=" for each
                ' batch of ids.
                Return GetFilterValue(TABLE_NAME, FieldNames.PaymentPoolOperationalCostId, New List(Of Integer))
            End Get
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PaymentPoolOperationalCostId, DbType.Int32, value, arithOperator)
            End Set
        End Property

#Region "Properties"

        ''' <summary>
        ''' Gets or sets Id filter of type Int.
        ''' </summary>
        ''' <value>Integer (Int)</value>
        ''' <returns>Integer (Int)</returns>
        ''' <remarks></remarks>
        Public Overloads Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' Single-value form of the same primary key criterion that Ids sets as a list.
                Return GetFilterValue(TABLE_NAME, FieldNames.PaymentPoolOperationalCostId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentPoolOperationalCostId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets PaymentPoolId filter of type Int.
        ''' </summary>
        ''' <value>Integer (Int)</value>
        ''' <returns>Integer (Int)</returns>
        ''' <remarks></remarks>
        Public Property PaymentPoolId(Optional arithOperator As String = "=") As Integer
            Get
                ' Uses DISPLAY_FIELDNAME, which is the PaymentPoolId column.
                Return GetFilterValue(TABLE_NAME, PaymentPoolOperationalCost.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, PaymentPoolOperationalCost.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets SundryCostTypeId filter of type Int.
        ''' </summary>
        ''' <value>Integer (Int)</value>
        ''' <returns>Integer (Int)</returns>
        ''' <remarks></remarks>
        Public Property SundryCostTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SundryCostTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SundryCostTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets Rate filter of type Decimal.
        ''' </summary>
        ''' <value>Decimal (Decimal)</value>
        ''' <returns>Decimal (Decimal)</returns>
        ''' <remarks></remarks>
        Public Property Rate(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Rate, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Rate, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets GstApplicable filter of type Boolean.
        ''' </summary>
        ''' <value>Boolean (Boolean)</value>
        ''' <returns>Boolean (Boolean)</returns>
        ''' <remarks></remarks>
        Public Property GstApplicable(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.GstApplicable, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.GstApplicable, DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Gets or sets DeletedDate filter of type DateTime.
        ''' </summary>
        ''' <value>Datetime (DateTime)</value>
        ''' <returns>Datetime (DateTime)</returns>
        ''' <remarks></remarks>
        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As DateTime)
                ' The lookups above set this with ">=" to combine a deletion cut-off with their
                ' other criteria.
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Sets a from/to range on DeletedDate through SetDateRange instead of a single
            ' comparison.
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Gets or sets CreatedDateTime filter of type DateTime.
        ''' </summary>
        ''' <value>Datetime (DateTime)</value>
        ''' <returns>Datetime (DateTime)</returns>
        ''' <remarks></remarks>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Sets a from/to range on CreatedDateTime in the same way.
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Gets or sets ConcurTimeStamp filter of type Byte().
        ''' </summary>
        ''' <value>Byte() (Byte())</value>
        ''' <returns>Byte() (Byte())</returns>
        ''' <remarks></remarks>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Adds and sets default parameters to the parameters collection.
        ''' </summary>
        ''' <remarks>Called from the constructor of the filter arguments object. </remarks>
        Public Sub New()
            MyBase.New()
            ' Every new filter starts with the default DeletedDate parameter, so every query built
            ' from a fresh FilterArguments includes it unless it is cleared.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)


        End Sub
#End Region

    End Class

#End Region

#Region "FieldNames"

    ''' <summary>
    ''' Id and PaymentPoolOperationalCostId hold the same column name. ToArray lists the eight
    ''' columns once, omitting the Id alias, in the order mDataTableInit creates them.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "PaymentPoolOperationalCostId"
        Public Const PaymentPoolOperationalCostId As String = "PaymentPoolOperationalCostId"
        Public Const PaymentPoolId As String = "PaymentPoolId"
        Public Const SundryCostTypeId As String = "SundryCostTypeId"
        Public Const Rate As String = "Rate"
        Public Const GstApplicable As String = "GstApplicable"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"


        ''' <summary>
        ''' OpenRecordSelect
        ''' - SELECT portion of Open Record SQL
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PaymentPoolOperationalCostId, PaymentPoolId, SundryCostTypeId, Rate, GstApplicable, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolOperationalCost]"

        ''' <summary>
        ''' ToArray
        ''' - Returns a String array of Field Names 
        ''' </summary>
        ''' <returns>String()</returns>
        ''' <remarks>FieldNames.ToArray()</remarks>
        Public Shared Function ToArray() As String()
            ' The array is the column list for GetFieldNames and InitDataRow.
            Return New String() {FieldNames.PaymentPoolOperationalCostId, FieldNames.PaymentPoolId, FieldNames.SundryCostTypeId, FieldNames.Rate _
                                 , FieldNames.GstApplicable, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function

    End Class

#End Region


End Class
