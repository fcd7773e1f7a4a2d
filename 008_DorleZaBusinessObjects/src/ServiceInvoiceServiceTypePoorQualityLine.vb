Option Explicit On
Option Strict On

Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text
Imports DbClient = System.Data.Common
Imports VB = Microsoft.VisualBasic

<Runtime.Serialization.DataContract()>
Public Class ServiceInvoiceServiceTypePoorQualityLine
    Inherits Torvovia.Core.BaseBusinessClass
    ''' <summary>
    ''' The type-id column name serves as the display member, the find member and the
    ''' FieldNames.ServiceInvoiceServiceTypeid constant. Renaming it changes the column used by the
    ''' INSERT text, the parameter name and the data table schema all at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ServiceInvoiceServiceTypeid"
    Public Const ClassNameToText As String = "Service Invoice Service Type Poor Quality Line"
    Public Const TABLE_NAME As String = "[dbo].[ServiceInvoiceServiceTypePoorQualityLine]"
    ''' <summary>
    ''' Aliases the type-id column to a spaced caption for list grids. ListAsDataTable adds the
    ''' WHERE clause built from the filter arguments between this text and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ServiceInvoiceServiceTypePoorQualityLineId, ServiceInvoiceServiceTypeid As [Service Invoice Service Typeid] FROM [dbo].[ServiceInvoiceServiceTypePoorQualityLine]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ServiceInvoiceServiceTypeid"

    Private _serviceInvoiceServiceType As ServiceInvoiceServiceType
    Public SkipDbUniquesness As Boolean

    Public Sub New()

    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As DbClient.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbClient.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs for every constructor through the base class. It sets ClassNameAsWords, which is the
    ''' text that the ServiceInvoiceServiceType accessor and DeleteRecord put into their error
    ''' messages, and it sets UsesDeletedDate so the base class treats this table as carrying a
    ''' DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbClient.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
    ''' <summary>
    ''' This method returns a filter args object that has been cast to the IFilterArguments interface.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function
    ''' <summary>
    ''' This method returns the database field name based on the passed property of this business object.
    ''' It uses the System.Reflection.MemberInfo object to identify the business object property being passed.
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Translates a property name taken from a filter expression into its database column. For
        ' example, a member named "Rate" returns "Rate" and "ID" returns the primary key column
        ' name. Any property not listed, such as "ServiceInvoiceServiceType", throws
        ' NotSupportedException, so a new filterable property needs a new case here.
        Select Case m.Name
            Case "ID" : Return FieldNames.Id
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "MinimumPercentage" : Return ServiceInvoiceServiceTypePoorQualityLine.FieldNames.MinimumPercentage
            Case "MaximumPercentage" : Return ServiceInvoiceServiceTypePoorQualityLine.FieldNames.MaximumPercentage
            Case "Rate" : Return ServiceInvoiceServiceTypePoorQualityLine.FieldNames.Rate
            Case "DeletedDate" : Return ServiceInvoiceServiceTypePoorQualityLine.FieldNames.DeletedDate
            Case "CreatedDateTime" : Return ServiceInvoiceServiceTypePoorQualityLine.FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return ServiceInvoiceServiceTypePoorQualityLine.FieldNames.ConcurTimeStamp
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        ' ToString and UniqueDescription both yield the service type id as text. For example, a
        ' row whose ServiceInvoiceServiceTypeid is 7 prints as "7", and an unsaved row still
        ' holding the column default prints as "-1".
        Return UniqueDescription
    End Function
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim desc As New System.Text.StringBuilder
            If desc.Length > 0 Then
                desc.Append(", ")
            End If
            desc.Append(ServiceInvoiceServiceTypeid.ToString)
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
            Return FieldNames.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.Id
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
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the same value that marks an unsaved row in the RecordData
            ' setter and that OpenRecord rejects as unspecified.
            If IsDBNull(mDataRow.Item(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow.Item(FieldNames.Id)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so the getter above then reports 0 for
            ' either.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item(FieldNames.Id) = System.DBNull.Value
            Else
                mDataRow.Item(FieldNames.Id) = Value
            End If
        End Set
    End Property
    <RadPropertyKey(TABLE_NAME, FieldNames.ServiceInvoiceServiceTypeid)> _
    <DisplayName("Service Invoice Service Typeid")> _
    <Required(ErrorMessage:="Service Invoice Service Typeid is required")> _
    <UIHint("DDLServiceInvoiceServiceTypes")> _
    <RadListFilter(True, 0)> _
    Public Property ServiceInvoiceServiceTypeid() As Integer
        Get
            ' Reads with a direct cast. The column default of -1 covers new rows, but a DBNull
            ' value in a loaded row would make this cast throw.
            Return CType(mDataRow.Item(DISPLAY_FIELDNAME), Integer)
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item(DISPLAY_FIELDNAME) = Value
        End Set
    End Property
    ''' <summary>
    ''' Lazily loads the parent ServiceInvoiceServiceType and keeps it in
    ''' _serviceInvoiceServiceType, sharing this object's system arguments and transaction. On each
    ''' read the cached object is compared with the current ServiceInvoiceServiceTypeid and reloaded
    ''' only when the ids differ. For example, after the id changes from 3 to 7, OpenRecord(7) runs
    ''' once, and later reads reuse the cached object.
    ''' </summary>
    Public ReadOnly Property ServiceInvoiceServiceType() As ServiceInvoiceServiceType
        Get
            ' The first access creates the parent object and calls AddNew on it, so its ID starts
            ' at the new-row value and the comparison below forces a load for any real id.
            If _serviceInvoiceServiceType Is Nothing Then
                _serviceInvoiceServiceType = New ServiceInvoiceServiceType(Me.mSysArgs, Me.mDbTransaction)
                _serviceInvoiceServiceType.AddNew()
            End If
            With _serviceInvoiceServiceType
                If CInt(.ID) <> ServiceInvoiceServiceTypeid Then
                    ' -1 is the column default set in mDataTableInit for an unassigned type id, so
                    ' in that case a blank parent is returned rather than a lookup being
                    ' attempted.
                    If ServiceInvoiceServiceTypeid = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ServiceInvoiceServiceTypeid)
                        ' On a failed open, the cache is cleared before the exception is thrown,
                        ' so the next read starts again from a fresh object instead of holding a
                        ' half-loaded one.
                        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                            _serviceInvoiceServiceType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _serviceInvoiceServiceType
        End Get
    End Property
    <RadPropertyKey(TABLE_NAME, FieldNames.MinimumPercentage)> _
    <DisplayName("Minimum Percentage")> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Minimum Percentage is required")> _
    Public Property MinimumPercentage() As Decimal
        Get
            Return CType(mDataRow.Item(FieldNames.MinimumPercentage), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow.Item(FieldNames.MinimumPercentage) = Value
        End Set
    End Property
    <RadPropertyKey(TABLE_NAME, FieldNames.MaximumPercentage)> _
    <DisplayName("Maximum Percentage")> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Maximum Percentage is required")> _
    Public Property MaximumPercentage() As Decimal
        Get
            Return CType(mDataRow.Item(FieldNames.MaximumPercentage), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow.Item(FieldNames.MaximumPercentage) = Value
        End Set
    End Property
    <RadPropertyKey(TABLE_NAME, FieldNames.Rate)> _
    <DisplayName("Rate")> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Rate is required")> _
    Public Property Rate() As Decimal
        Get
            Return CType(mDataRow.Item(FieldNames.Rate), Decimal)
        End Get
        Set(ByVal Value As Decimal)
            mDataRow.Item(FieldNames.Rate) = Value
        End Set
    End Property
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <DisplayName("Deleted Date")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Overloads Property DeletedDate() As Date
        Get
            ' Cast without a DBNull check. The column default and AddNew both store
            ' Constants.EmptyDateValue, so rows built here always have a date in this column.
            Return CType(mDataRow.Item(FieldNames.DeletedDate), Date)
        End Get
        Set(ByVal Value As Date)
            ' Value = Nothing on a Date compares against the default date, so both Nothing and the
            ' default date are stored as the empty-date marker.
            If Value = Nothing Then   'SQL Server will not allow a Nothing value as a date so convert it here to an empty date
                Value = Constants.EmptyDateValue
            End If
            ' Keeps RecordIsDeleted in step with the column: any date other than the empty marker
            ' flags the record as deleted, and assigning the marker (as ReActivateRecord does)
            ' clears the flag.
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow.Item(FieldNames.DeletedDate) = Value
        End Set
    End Property
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <DisplayName("Created Date Time")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Returns Nothing, which for a Date is the default date, when the row has no creation
            ' time.
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item(FieldNames.CreatedDateTime), Date)
            End If
        End Get
    End Property
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <DisplayName("Concur Time Stamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new row has no timestamp until the first save returns one through the
            ' @ConcurTimeStamp output parameter.
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Dim tt() As Byte = CType(mDataRow.Item(FieldNames.ConcurTimeStamp), [Byte]())
                Return tt
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow.Item(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property
    ''' <summary>
    ''' Column-name constants shared by the data properties, the SQL builders, the filter properties
    ''' and mDataTableInit. Id and ServiceInvoiceServiceTypePoorQualityLineId name the same key
    ''' column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ServiceInvoiceServiceTypePoorQualityLineId"
        Public Const ServiceInvoiceServiceTypePoorQualityLineId As String = "ServiceInvoiceServiceTypePoorQualityLineId"
        Public Const ServiceInvoiceServiceTypeid As String = DISPLAY_FIELDNAME
        Public Const MinimumPercentage As String = "MinimumPercentage"
        Public Const MaximumPercentage As String = "MaximumPercentage"
        Public Const Rate As String = "Rate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Lists the same eight columns in the same order as ToArray and the data table built in
        ''' mDataTableInit. The lists that create one object per row use this text, so a column
        ''' added to one of these lists needs adding to all of them.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ServiceInvoiceServiceTypePoorQualityLineId, ServiceInvoiceServiceTypeid, MinimumPercentage, MaximumPercentage, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ServiceInvoiceServiceTypePoorQualityLine]"
        Public Shared Function ToArray() As String()
            ' Returns a new array on each call, in column order. GetFieldNames and InitDataRow use
            ' this array.
            Return New String() {ServiceInvoiceServiceTypePoorQualityLineId, ServiceInvoiceServiceTypeid, MinimumPercentage, MaximumPercentage, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

    ''' <summary>
    ''' Starts a blank record. The row is marked as new with OldId 0, and every column takes its
    ''' default from mDataTableInit before the two explicit assignments below.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Stamped with the local clock. The INSERT built in CreateInsertDbCommand does not write
        ' CreatedDateTime, so this value is not sent to the database.
        mDataRow.Item(FieldNames.CreatedDateTime) = Now
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. All values stay in place, but the key and
    ''' OldId drop to 0 and the row is marked as new, so the next SaveRecord issues an INSERT and
    ''' receives a fresh identity.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item(FieldNames.Id) = 0
    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull id yields False without a query. Any other value goes through CType, so a value
        ' that cannot be converted to Integer throws here.
        If IsDBNull(value) Then
            Return False
        Else
            Dim params As FilterArguments = New FilterArguments()
            With params
                .ClearFilterParameters()
                .Id() = CType(value, Integer)
            End With
            Return RecordExists(params)
        End If
    End Function
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance is created only for its mDataTable, which gives a new row with this
        ' class's column schema and defaults. The base overload then fills the caller's row, using
        ' FieldNames.ToArray as the column list.
        Dim dat As System.Data.DataTable = (New ServiceInvoiceServiceTypePoorQualityLine(mSysArgs, mDbTransaction)).mDataTable
        InitDataRow(dataRow, dat.NewRow, FieldNames.ToArray())
    End Sub
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CType turns Nothing into 0, so both Nothing and 0 return CantFind without touching the
        ' database.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.CantFind, "Unable to open record where Id has not been specified.")
        Else
            Dim params As FilterArguments = New FilterArguments()
            With params
                .ClearFilterParameters()
                .Id() = CType(value, Integer)
            End With
            Return Me.OpenRecordByFilterArguments(params)
        End If
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Chooses the broadcast action from mbIsNew before anything runs. The direct path also clears
    ''' mbIsNew only after the database write has succeeded, so a failed insert can be retried as an
    ''' insert.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.NewRecordCreated
        Else
            action = IObjectEvents.zalbeRexAction.RecordUpdated
        End If
        Select Case mSysArgs.ClientType
            ' Provider clients hand the whole save to DalvaVanProvider. ValidateRecord, the
            ' timestamp check and the audit from the other branch do not run on this path.
            Case ISystemArguments.ClientTypeIndex.DalvaVanClients, ISystemArguments.ClientTypeIndex.DalvaVanWebClients
                Dim methodResult As New MethodResult
                ' The provider fills methodResult.ErrorMessage by reference on failure, and any
                ' failure is reported as ExceptionError. The event is broadcast only after the
                ' provider reports success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, Me.ID)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.ExceptionError
                End If
                Return methodResult
            Case Else
                ' Cleared at the start so that only a concurrency failure during this save leaves
                ' it set for the caller.
                ReOpenRequired = False

                'Validate business rules
                Dim validationResults As List(Of IValidateRecordResult) = ValidateRecord()
                ' Adds the stale-timestamp error to the same list as the business rules, so the
                ' caller receives every problem at once rather than stopping at the first.
                ValidateRecordUsingDatabase(validationResults)
                If validationResults.Count > 0 Then
                    Return New MethodResult(validationResults)
                End If

                ' The validation above runs even when nothing has changed, so an unchanged record
                ' that breaks a range rule still returns the validation errors rather than
                ' Complete.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
                End If

                Try

                    Dim dbCommand As DbClient.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' A zero row count means the UPDATE's WHERE clause found no row with both
                    ' OldId and the timestamp this object holds, so another save has already
                    ' changed it. ReOpenRequired is left True to tell the caller to reload the
                    ' record.
                    If Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, dbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    If mbIsNew Then
                        ' The insert command puts SCOPE_IDENTITY into the ReturnId output
                        ' parameter, and copying it here gives the row its real key before OldId
                        ' is taken from it below.
                        mDataRow.Item(FieldNames.Id) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    End If
                    ' The timestamp constant is never empty, so the new database timestamp is
                    ' always copied back. Without it, the next update would compare against a
                    ' stale value and fail as a concurrency error.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, FieldNames.ConcurTimeStamp)
                    End If

                    SaveRecordAudit(action)
                    ' AcceptChanges runs after the audit and before the broadcast, so the audit
                    ' call still sees the row's pending changes, while listeners see a row with no
                    ' pending changes.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(action, Me.ID)
                    End If

                    ' OldId becomes the saved key. CreateUpdateDbCommand and IsTimeStampCurrent
                    ' both look the row up by OldId, so this must follow the id write-back above.
                    Me.OldId = Me.ID
                    Me.mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Complete
                Catch ex As Exception
                    ' Any exception from the command, the write-back, the audit or the broadcast
                    ' ends up here. mbIsNew and OldId are left unchanged, so a new row stays
                    ' marked as new.
                    result = New MethodResult("Error Saving Service Invoice Service Type Poor Quality Line", ex)
                End Try

                Return result
        End Select
    End Function
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanClients, ISystemArguments.ClientTypeIndex.DalvaVanWebClients
                Dim methodResult As New MethodResult
                ' The provider receives the parent type name, the parent id and both value arrays
                ' unchanged, and it fills the error message by reference.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResult.ErrorMessage) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.ExceptionError
                End If
                Return methodResult
            Case Else
                Dim theParentId As Integer = CInt(parentId)
                Dim fltArg As New ServiceInvoiceServiceTypePoorQualityLine.FilterArguments
                With fltArg
                    Dim rowValue As Integer
                    ' For each checked entry, the filter is cleared and a new record is added and
                    ' saved when RecordExists finds no match for fltArg. The first save that fails
                    ' is returned, which stops the remaining values from being processed.
                    For i As Integer = 0 To checkedValues.Length - 1
                        rowValue = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Not RecordExists(fltArg) Then
                            Me.AddNew()
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                                Return result
                            End If
                        End If
                    Next
                    ' Each unchecked value is used as the key. When the row exists, it is deleted
                    ' with EnforceDelete turned on and events not broadcast. EnforceDelete stays
                    ' True on this instance after the loop.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        rowValue = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = rowValue
                        If RecordExists(fltArg) Then
                            Me.EnforceDelete = True
                            Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(fltArg, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                                Return result
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    ''' <summary>
    ''' The INSERT or UPDATE text is chosen from mbIsNew, while the timestamp parameter direction
    ''' follows bIsInsert. SaveRecord passes mbIsNew for both, so the two always agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbClient.DbCommand
        Dim dbCommand As DbClient.DbCommand
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    ''' <summary>
    ''' Create the insert DB command.
    ''' </summary>
    ''' <param name="myDb">The active Enterprise DB instance being used.</param>
    ''' <returns>A DbCommand which should be passed to SaveRecordDbCommandCreateAddParameters() to add the parameters.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbClient.DbCommand
        Dim sql As New System.Text.StringBuilder

        ' The key and CreatedDateTime are left out of the column list, so the database supplies
        ' both. The statement then reads back the new identity and its ConcurTimeStamp in the same
        ' batch.
        sql.Append("INSERT INTO [dbo].[ServiceInvoiceServiceTypePoorQualityLine](")

        sql.Append(ServiceInvoiceServiceTypePoorQualityLine.DISPLAY_FIELDNAME)
        sql.Append(", MinimumPercentage")
        sql.Append(", MaximumPercentage")
        sql.Append(", Rate")
        sql.Append(", DeletedDate")

        sql.Append(") VALUES(")
        ' The placeholder names must match the names that SaveRecordDbCommandCreateAddParameters
        ' gives to AddInParameter, including the type-id column constant used for the first one.
        sql.Append(" @ServiceInvoiceServiceTypeid")
        sql.Append(", @MinimumPercentage")
        sql.Append(", @MaximumPercentage")
        sql.Append(", @Rate")
        sql.Append(", @DeletedDate")

        ' SCOPE_IDENTITY gives the identity created by this INSERT within the current scope, so
        ' the row read back here is the one just inserted.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceServiceTypePoorQualityLine] WHERE ServiceInvoiceServiceTypePoorQualityLineId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function
    ''' <summary>
    ''' Create the update DB command.
    ''' </summary>
    ''' <param name="myDb">The active Enterprise DB instance being used.</param>
    ''' <returns>A DbCommand which should be passed to SaveRecordDbCommandCreateAddParameters() to add the parameters.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbClient.DbCommand
        Dim sql As New System.Text.StringBuilder

        sql.Append("UPDATE [dbo].[ServiceInvoiceServiceTypePoorQualityLine] SET ")
        ' The SET list comes from SaveRecordUpdateSQLGet in the base class, and its placeholders
        ' are bound by SaveRecordDbCommandCreateAddParameters.
        sql.Append(SaveRecordUpdateSQLGet())
        ' Matching on both the key and the timestamp makes the UPDATE affect no rows when the
        ' stored timestamp has moved on. SaveRecord reports a zero row count as a concurrency
        ' error.
        sql.Append(" WHERE ServiceInvoiceServiceTypePoorQualityLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT refreshes @ConcurTimeStamp with the value written by this update and
        ' echoes the key into @ReturnId.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceServiceTypePoorQualityLine] WHERE ServiceInvoiceServiceTypePoorQualityLineId=@WhereId")

        Dim dbCommand As DbClient.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' Binds the key the record was loaded or last saved under (OldId), not the current ID
        ' value, so the UPDATE targets that stored row.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
        Return dbCommand
    End Function
    ''' <summary>
    ''' Adds the required parameters to the DB command that was previously created above.
    ''' </summary>
    ''' <param name="myDb">The active Enterprise DB instance being used.</param>
    ''' <param name="myDbCommand">The DBCommand that was previously created with the function above.</param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbClient.DbCommand, ByVal bIsInsert As Boolean)
        ' The five data parameters are bound for both INSERT and UPDATE and read the current
        ' property values, so DeletedDate is sent as the empty-date marker for live rows.
        myDb.AddInParameter(myDbCommand, ServiceInvoiceServiceTypePoorQualityLine.DISPLAY_FIELDNAME, DbType.Int32, ServiceInvoiceServiceTypeid)
        myDb.AddInParameter(myDbCommand, "MinimumPercentage", DbType.Decimal, MinimumPercentage)
        myDb.AddInParameter(myDbCommand, "MaximumPercentage", DbType.Decimal, MaximumPercentage)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The command is cast to SqlCommand to add the binary timestamp parameter directly, so
        ' this only works when the command is a SQL Server command; any other command type makes
        ' the cast throw.
        Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert there is no timestamp yet, so the parameter is output only. On update it
            ' also carries the held value into the WHERE clause.
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If
        ' Both commands assign @ReturnId, so the parameter is added for updates as well, where it
        ' simply echoes @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim coll As New List(Of IValidateRecordResult)

        'Perform generic validation
        If ServiceInvoiceServiceTypeid = 0 Then
            coll.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Service Invoice Service Typeid must be specified."))
        End If
        ' A minimum of zero or less is reported as unspecified, while the maximum and the rate are
        ' rejected only when they are exactly zero, so a negative maximum or rate passes these
        ' checks.
        If MinimumPercentage <= 0 Then
            coll.Add(New ValidateRecordResult(FieldNames.MinimumPercentage, "Minimum Percentage must be specified."))
        End If
        If MaximumPercentage = 0 Then
            coll.Add(New ValidateRecordResult(FieldNames.MaximumPercentage, "Maximum Percentage must be specified."))
        End If
        If Rate = 0 Then
            coll.Add(New ValidateRecordResult(FieldNames.Rate, "Rate must be specified."))
        End If
        If MinimumPercentage < 0 Then
            coll.Add(New ValidateRecordResult(FieldNames.MinimumPercentage, "Minimum Percentage must be specified."))
        End If

        'Validate that this percentage range does not fall within an existing minimum and maximum range
        Dim db As New ServiceInvoiceServiceTypePoorQualityLine(Me.mSysArgs, Me.mDbTransaction)
        Dim Args As New ServiceInvoiceServiceTypePoorQualityLine.FilterArguments
        With Args
            .ServiceInvoiceServiceTypeid = Me.ServiceInvoiceServiceTypeid
            ' Finds a row of the same service type that contains the whole new range: its maximum
            ' is at or above the new maximum and its minimum is at or below the new minimum. For
            ' example, an existing 10 to 20 blocks a new 12 to 18. The Id "<>" filter keeps an
            ' existing record from clashing with itself.
            .MaximumPercentage(">=") = Me.MaximumPercentage
            .MinimumPercentage("<=") = Me.MinimumPercentage
            .Id("<>") = CType(Me.ID, Integer)
        End With
        Dim result As IMethodResult = db.OpenRecordByFilterArguments(Args)
        If result.Result = IMethodResult.MethodResultStatus.Complete Then
            coll.Add(New ValidateRecordResult(ServiceInvoiceServiceTypePoorQualityLine.FieldNames.MinimumPercentage, "This percentage range falls within an existing range."))
        End If

        'Validate that the maximum percentage does not fall in between an existing minimum and maximum range
        With Args
            .MaximumPercentage(">=") = Me.MaximumPercentage
            .MinimumPercentage("<=") = Me.MaximumPercentage
        End With
        result = db.OpenRecordByFilterArguments(Args)
        If result.Result = IMethodResult.MethodResultStatus.Complete Then
            coll.Add(New ValidateRecordResult(ServiceInvoiceServiceTypePoorQualityLine.FieldNames.MaximumPercentage, "The Maximum Percentage falls within another records percentage range."))
        End If

        'Validate that the minimum percentage does not fall in between an existing minimum and maximum range
        With Args
            .MaximumPercentage(">=") = Me.MinimumPercentage
            .MinimumPercentage("<=") = Me.MinimumPercentage
        End With
        result = db.OpenRecordByFilterArguments(Args)
        If result.Result = IMethodResult.MethodResultStatus.Complete Then
            coll.Add(New ValidateRecordResult(ServiceInvoiceServiceTypePoorQualityLine.FieldNames.MinimumPercentage, "The Minimum Percentage falls within another records percentage range."))
        End If

        'Validate that this percentage range does not enclose an existing minimum and maximum range
        Dim enclosedArgs As New ServiceInvoiceServiceTypePoorQualityLine.FilterArguments
        With enclosedArgs
            .ServiceInvoiceServiceTypeid = Me.ServiceInvoiceServiceTypeid
            .MinimumPercentage(">=") = Me.MinimumPercentage
            .MaximumPercentage("<=") = Me.MaximumPercentage
            .Id("<>") = CType(Me.ID, Integer)
        End With
        result = db.OpenRecordByFilterArguments(enclosedArgs)
        If result.Result = IMethodResult.MethodResultStatus.Complete Then
            coll.Add(New ValidateRecordResult(ServiceInvoiceServiceTypePoorQualityLine.FieldNames.MinimumPercentage, "This percentage range encloses an existing range."))
        End If

        Return coll

    End Function
    ''' <summary>
    ''' Stored under the timestamp field so that a user interface can show it beside that field.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The timestamp constant is never empty, so the comparison below always runs. It looks up
        ' the row stored under OldId and checks that it still carries the timestamp this object
        ' holds.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim params As New FilterArguments
        With params
            .ClearFilterParameters()
            .Id() = CType(Me.OldId, Integer)
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(params)
    End Function
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals compares against a boxed Integer 0, so an Integer id of 0 is refused before any
        ' database work.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.CantFind, "Unable to delete " & Me.ClassNameAsWords & " & record where ServiceInvoiceServiceTypePoorQualityLineId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanClients, ISystemArguments.ClientTypeIndex.DalvaVanWebClients
                Dim methodResult As New MethodResult
                ' The provider receives the current EnforceDelete setting and fills the error
                ' message by reference. Any failure is reported as ExceptionError.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.ExceptionError
                End If
                Return methodResult
            Case Else
                Try
                    ' Opening the record loads it into this object. DeletedDate, the audit and the
                    ' broadcast below therefore all work on the loaded row.
                    Dim result As IMethodResult = OpenRecord(value)
                    ' When the record opens and its stored DeletedDate is earlier than the server
                    ' date, and EnforceDelete is off, the method returns Complete without running
                    ' the delete command.
                    If result.Result = IMethodResult.MethodResultStatus.Complete AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
                    End If

                    If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                        Return result
                    End If
                    ' The delete check and DeleteChildren must both return Complete before the
                    ' delete command is built. Any other result goes back to the caller unchanged.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                        Return result
                    End If
                    result = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                        Return result
                    End If
                    Dim params As FilterArguments = New FilterArguments()
                    With params
                        .ClearFilterParameters()
                        .Id() = CType(value, Integer)
                    End With
                    ' The command comes from the base class and is built from a filter on the key.
                    ' RecordIsDeleted, the audit and the broadcast follow only if it does not
                    ' throw.
                    Using dbCommand As DbClient.DbCommand = CreateDeleteDbCommand(params)
                        Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, dbCommand)
                    End Using
                    Me.RecordIsDeleted() = True
                    DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
                Catch ex As System.Exception
                    ' SQL Server error number 547 is turned into the message built by
                    ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other
                    ' exception gets a generic message with the exception attached.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Service Invoice Service Type Poor Quality Line' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanClients, ISystemArguments.ClientTypeIndex.DalvaVanWebClients
                ' Starts as CantFind, and any provider failure stays CantFind rather than
                ' ExceptionError. The provider fills both the error and the warning message by
                ' reference.
                Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.CantFind)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.CantFind
                End If
                Return methodResult
            Case Else
                Dim strType As String = Me.ClassNameAsWords
                Dim result As New MethodResult(IMethodResult.MethodResultStatus.CantFind)

                ' Result starts as CantFind, so either early return here hands back CantFind. When
                ' ignoreWarnings is set and there is no error message, Complete comes back without
                ' the warning check.
                If VB.Len(result.ErrorMessage) > 0 Then Return result

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
                Else
                    If VB.Len(result.WarningMessage) > 0 Then Return result
                End If
                result.Result = IMethodResult.MethodResultStatus.Complete
                Return result
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the base routine a fresh worker instance built from mSysArgs alone, so it is
        ' created without this object's transaction.
        Return DeleteRecordsByIds(New ServiceInvoiceServiceTypePoorQualityLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim params As New FilterArguments
        ' The new filter holds only the default deleted-date parameter that the FilterArguments
        ' constructor adds. Events are not broadcast and warnings are not ignored.
        Return Me.DeleteRecordsByFilterArguments(params, False, False)
    End Function
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' This class has no child tables, so the result is always Complete. The Catch cannot
            ' be reached through the shown code.
            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Service Invoice Service Type Poor Quality Line", ex)
        End Try
    End Function
    ''' <summary>
    ''' Starts from a new filter, which carries the constructor's default deleted-date parameter.
    ''' When EnforceDelete is set, ClearFilterParameters runs before the caller adds its own
    ''' condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim params As New FilterArguments
        'If EnforceDelete then we need to delete all records.
        If EnforceDelete Then params.ClearFilterParameters()
        Return params
    End Function

    Public Function DeleteRecordsByServiceInvoiceServiceTypeid(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim params As FilterArguments = GetDeleteFilterArguments()
        ' The type-id condition is added after any clearing, so it always applies, and every row
        ' of that service type matching the remaining filter is deleted.
        params.ServiceInvoiceServiceTypeid() = value

        Return DeleteRecordsByFilterArguments(params, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        '-- 1. ReactivateParent; 
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        ' The record is reopened into its own instance, so reactivating never replaces this
        ' object's mDataRow. A failed open or save throws ApplicationException with the result's
        ' message.
        Dim parent As New ServiceInvoiceServiceTypePoorQualityLine(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = parent.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' The cutoff passed to the child step is the stored deletion time less one minute. For
        ' example, a row deleted at 10:30 passes 10:29. It is taken before DeletedDate is reset,
        ' because the reset overwrites it.
        Dim originalDeletedDate As Date = parent.DeletedDate.AddMinutes(-1)
        ' Setting the empty marker also clears RecordIsDeleted through the DeletedDate setter, and
        ' SaveRecord then writes the change back.
        parent.DeletedDate = Constants.EmptyDateValue
        result = parent.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        '-- 2. Reactivate child records
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub
    ''' <summary>
    ''' Empty, because this class has no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub
    Public Function ServiceInvoiceServiceTypePoorQualityLines() As IQueryable(Of ServiceInvoiceServiceTypePoorQualityLine)
        ' Passes a new FilterArguments, so the query carries that class's default deleted-date
        ' parameter.
        Return ServiceInvoiceServiceTypePoorQualityLines(New FilterArguments)
    End Function
    ''' <summary>
    ''' Runs one query and opens a new object on each returned row with OpenRecordByDataRow, so
    ''' every item has its own row and shares this object's transaction. The result is an in-memory
    ''' array wrapped by AsQueryable, so any further LINQ operators run over these objects in
    ''' memory, not in SQL.
    ''' </summary>
    Private Function ServiceInvoiceServiceTypePoorQualityLines(ByVal filterArgs As IFilterArguments) As IQueryable(Of ServiceInvoiceServiceTypePoorQualityLine)
        Dim dat As New List(Of ServiceInvoiceServiceTypePoorQualityLine)
        Dim sqlSelect As String = FieldNames.OpenRecordSelect
        Dim table As System.Data.DataTable
        Dim sqlFrom As String = String.Empty
        Using cmd As DbClient.DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sqlSelect, sqlFrom)
            table = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
        End Using
        Dim obj As ServiceInvoiceServiceTypePoorQualityLine
        For Each row As System.Data.DataRow In table.Rows
            obj = New ServiceInvoiceServiceTypePoorQualityLine(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            dat.Add(obj)
        Next
        Return dat.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim table As DataTable
        Select Case mSysArgs.ClientType
            ' Provider clients get their table from the provider. The filter's
            ' OptionalStringArgument is checked only on the direct path below.
            Case ISystemArguments.ClientTypeIndex.DalvaVanClients, ISystemArguments.ClientTypeIndex.DalvaVanWebClients
                table = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sqlSelect As String
                Dim sqlOrderBy As String
                Dim sqlFrom As String
                ' Only an empty OptionalStringArgument is handled. Any other value throws
                ' SystemException before a query is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlFrom = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbClient.DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlFrom)
                    table = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
                End Using
        End Select
        Return table
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New ServiceInvoiceServiceTypePoorQualityLine.FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlFrom As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlFrom = ""
                sqlOrderBy = ""
                ' The LEFT OUTER JOIN keeps lines whose service type row is missing, and their
                ' caption comes back null. The description is shown under the type-id caption
                ' while the ID column carries the key.
                sqlSelect = "SELECT  [dbo].[ServiceInvoiceServiceTypePoorQualityLine].ServiceInvoiceServiceTypePoorQualityLineId As [ID], [dbo].[ServiceInvoiceServiceType].ServiceInvoiceServiceTypeDescription AS [Service Invoice Service Typeid] FROM [dbo].[ServiceInvoiceServiceTypePoorQualityLine] " & _
" LEFT OUTER JOIN [dbo].[ServiceInvoiceServiceType] ON [dbo].[ServiceInvoiceServiceTypePoorQualityLine].ServiceInvoiceServiceTypeid = [dbo].[ServiceInvoiceServiceType].ServiceInvoiceServiceTypeId"
                ' Replaces the empty ORDER BY set above, so combo entries are sorted by the
                ' service type description.
                sqlOrderBy = " ORDER BY dbo.ServiceInvoiceServiceType.ServiceInvoiceServiceTypeDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlFrom)
    End Function
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        ' Starts from an empty array, so the uniqueness fields come entirely from
        ' GetMappedFieldNames in the base class before the in-memory comparison.
        Dim fields() As String = New String() {}
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, "")
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A missing filter becomes a new FilterArguments, which carries the default deleted-date
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New ServiceInvoiceServiceTypePoorQualityLine.FilterArguments
        Dim sqlSelect As String
        Dim sqlFrom As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Unlike the combo query, this uses an INNER JOIN, so a line whose service type
                ' row is missing is left out of the list. Each column is aliased to its display
                ' caption, and the key is exposed as [ID].
                sqlSelect = "SELECT [dbo].[ServiceInvoiceServiceTypePoorQualityLine].ServiceInvoiceServiceTypePoorQualityLineId AS [ID], [dbo].[ServiceInvoiceServiceType].ServiceInvoiceServiceTypeId, [dbo].[ServiceInvoiceServiceType].ServiceInvoiceServiceTypeDescription AS [Service Invoice Service Typeid], [dbo].[ServiceInvoiceServiceTypePoorQualityLine].MinimumPercentage AS [Minimum Percentage], [dbo].[ServiceInvoiceServiceTypePoorQualityLine].MaximumPercentage AS [Maximum Percentage], [dbo].[ServiceInvoiceServiceTypePoorQualityLine].Rate AS [Rate], [dbo].[ServiceInvoiceServiceTypePoorQualityLine].DeletedDate AS [Deleted Date], [dbo].[ServiceInvoiceServiceTypePoorQualityLine].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ServiceInvoiceServiceTypePoorQualityLine] " & _
" INNER JOIN dbo.[ServiceInvoiceServiceType] ON [dbo].[ServiceInvoiceServiceTypePoorQualityLine].[ServiceInvoiceServiceTypeid] = dbo.[ServiceInvoiceServiceType].[ServiceInvoiceServiceTypeId]"
                sqlFrom = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        ' The caller's orderBySql is passed through unchanged. The single-argument overload passes
        ' an empty string, which leaves the order to the base FetchList.
        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlFrom)
    End Function
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanClients, ISystemArguments.ClientTypeIndex.DalvaVanWebClients
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are defined for this class, so on the direct path every name
                ' throws SystemException.
                Select Case fetchName
                    Case Else : Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Use this function to operate on a single record.
    ''' </summary>
    ''' <param name="methodName">The name of an operation to perform. Pass the name of the method to perform. e.g. "Change State"</param>
    ''' <param name="szData">A '*' delimited string of values that are to be sent to the method as arguments.</param>
    ''' <param name="errmsg">This parameter may be ignored. It returns an optional error message when the function returns false.</param>
    ''' <returns>True if successful; else returns false.</returns>
    ''' <remarks>Use this function if you need to operate on a single record. e.g. Approve a sales order.</remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanClients, ISystemArguments.ClientTypeIndex.DalvaVanWebClients
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names are defined for this class, so on the direct path every call
                ' sets errmsg and returns False.
                Select Case methodName
                    Case Else : errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name : Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Use this function to operate on multiple records.
    ''' </summary>
    ''' <param name="fetchName">The name of an operation to perform. Pass the name of the method to perform. e.g. "Change State"</param>
    ''' <param name="dsData">A dataset containing the records and the integer id values for the records where the method should operate to return successfuly.</param>
    ''' <param name="errMsg">Use this parameter to return an error message to the calling code.</param>
    ''' <returns>True if successful; else returns false.</returns>
    ''' <remarks>Use this function to operate on multiple records. e.g. Approve a series of quotes.</remarks>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DalvaVanClients, ISystemArguments.ClientTypeIndex.DalvaVanWebClients
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' As in the single-record overload, every operation name is rejected on the direct
                ' path with a message naming the class.
                Select Case fetchName
                    Case Else : errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name : Return False
                End Select
        End Select
    End Function
    Public Function ListAsServiceInvoiceServiceTypePoorQualityLines() As List(Of ServiceInvoiceServiceTypePoorQualityLine)
        ' Passes Nothing as the filter, while the IQueryable overload passes a new
        ' FilterArguments. Apart from that, both lists are built the same way, one object per
        ' returned row.
        Return ListAsServiceInvoiceServiceTypePoorQualityLines(Nothing)
    End Function
    Private Function ListAsServiceInvoiceServiceTypePoorQualityLines(ByVal filterArgs As IFilterArguments) As List(Of ServiceInvoiceServiceTypePoorQualityLine)
        Dim dat As New List(Of ServiceInvoiceServiceTypePoorQualityLine)
        ' The same column list as FieldNames.OpenRecordSelect, spelled out again here.
        Dim sqlSelect As String = "SELECT  ServiceInvoiceServiceTypePoorQualityLineId, ServiceInvoiceServiceTypeid, MinimumPercentage, MaximumPercentage, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ServiceInvoiceServiceTypePoorQualityLine]"
        Dim table As System.Data.DataTable
        Dim sqlFrom As String = String.Empty
        Using cmd As DbClient.DbCommand = Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sqlSelect, sqlFrom)
            table = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
        End Using
        Dim obj As ServiceInvoiceServiceTypePoorQualityLine
        For Each row As System.Data.DataRow In table.Rows
            obj = New ServiceInvoiceServiceTypePoorQualityLine(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            dat.Add(obj)
        Next
        Return dat

    End Function
    Public Function ServiceInvoiceServiceTypePoorQualityLinesByServiceInvoiceServiceTypeid(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ServiceInvoiceServiceTypePoorQualityLine)
        Dim args As New FilterArguments
        ' The DeletedDate ">=" filter keeps rows deleted on or after the given date, alongside an
        ' exact match on the service type id. The helpers below build the same pair of filters for
        ' the other result shapes.
        args.DeletedDate(">=") = deletedDate
        args.ServiceInvoiceServiceTypeid = value
        Return ServiceInvoiceServiceTypePoorQualityLines(args)
    End Function
    Public Function ListAsDataTableByServiceInvoiceServiceTypeid(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ServiceInvoiceServiceTypeid = value
        Return ListAsDataTable(args)
    End Function
    Public Function ListAsServiceInvoiceServiceTypePoorQualityLinesByServiceInvoiceServiceTypeid(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ServiceInvoiceServiceTypePoorQualityLine)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ServiceInvoiceServiceTypeid = value
        Return ListAsServiceInvoiceServiceTypePoorQualityLines(args)
    End Function
    Public Function FetchListForComboControlByServiceInvoiceServiceTypeid(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ServiceInvoiceServiceTypeid = value
        Return FetchListForComboControl(args)
    End Function
    ''' <summary>
    ''' The ByDeletedDate helpers apply only the DeletedDate "&gt;=" filter, so rows of every
    ''' service type are returned.
    ''' </summary>
    Public Function ServiceInvoiceServiceTypePoorQualityLinesByDeletedDate(ByVal value As Date) As IQueryable(Of ServiceInvoiceServiceTypePoorQualityLine)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ServiceInvoiceServiceTypePoorQualityLines(args)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function
    Public Function ListAsServiceInvoiceServiceTypePoorQualityLinesByDeletedDate(ByVal value As Date) As List(Of ServiceInvoiceServiceTypePoorQualityLine)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsServiceInvoiceServiceTypePoorQualityLines(args)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function
    ''' <summary>
    ''' Counts through the base RecordCount, using the same two filters as the
    ''' ByServiceInvoiceServiceTypeid list helpers.
    ''' </summary>
    Public Function RecordCountByServiceInvoiceServiceTypeid(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.ServiceInvoiceServiceTypeid = value
        Return RecordCount(args)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function

    Public Overrides Function GetOpenRecordSelect() As String
        ' Returns the same column list as FieldNames.OpenRecordSelect.
        Return "SELECT  ServiceInvoiceServiceTypePoorQualityLineId, ServiceInvoiceServiceTypeid, MinimumPercentage, MaximumPercentage, Rate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ServiceInvoiceServiceTypePoorQualityLine]"
    End Function
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' The record is exported as a dictionary built from the current row by the
            ' Torvovia.Core.Data helper.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Collections.Generic.Dictionary(Of Object, Object))
            ' Creates a row first when none exists, so a dictionary can be loaded into an object
            ' that was never opened.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' Derives the tracking state from the loaded data: OldId takes the incoming key, and a
            ' key of 0 marks the row as new. For example, loading key 12 sets OldId to 12, so a
            ' later SaveRecord issues an UPDATE for row 12.
            OldId = Me.ID
            mbIsNew = (CInt(mDataRow.Item(FieldNames.Id)) = 0)
            RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property


    ''' <summary>
    ''' Defines the in-memory schema and defaults in the same order as FieldNames.ToArray. Key 0
    ''' marks an unsaved row, type id -1 marks an unset type for the ServiceInvoiceServiceType
    ''' accessor, and the zero percentages and rate are what ValidateRecord reports as unspecified.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New System.Data.DataTable()
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn(FieldNames.ServiceInvoiceServiceTypePoorQualityLineId, GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn(FieldNames.MinimumPercentage, GetType(System.Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(FieldNames.MaximumPercentage, GetType(System.Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(FieldNames.Rate, GetType(System.Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            ' No default is set, so a row gets its creation time only from AddNew or from the
            ' loaded data.
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(col)
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub

    ''' <summary>
    ''' Every property stores a filter on its own column under TABLE_NAME, with an operator that
    ''' defaults to "=". Reading a property returns the value held for that column, or 0 or Nothing
    ''' when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property ServiceInvoiceServiceTypeid(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property MinimumPercentage(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.MinimumPercentage, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.MinimumPercentage, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property MaximumPercentage(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.MaximumPercentage, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.MaximumPercentage, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Rate, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Rate, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to filter on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        ''' <summary>
        ''' IsTimeStampCurrent matches on this binary value together with the key.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Sub New()
            ' Each new filter object starts with the base default deleted-date parameter on this
            ' table, so every query built from a new FilterArguments includes it unless
            ' ClearFilterParameters runs first.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class
End Class
