' Maps one row of [dbo].[CustomerPricingPeriod] onto a business object whose property values all
' live in the single DataRow mDataRow, laid out by mDataTableInit. Saves, deletes, lists and
' generic operations first test the client type: SS and CS clients hand the whole job to
' DalvaVanProvider, while the server path validates, checks the concurrency stamp, runs the SQL
' built here, then audits and broadcasts. OldId, mbIsNew and the ConcurTimeStamp column are the
' shared state tying AddNew, Clone, RecordData, SaveRecord and the update SQL together, so they
' must change in step. The nested FilterArguments class turns typed conditions into WHERE
' parameters for the list, count and delete methods, and FieldNames holds the column names that
' every SQL string and column list repeats.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data


<DataContract()>
Public Class CustomerPricingPeriod
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' Both the StartDate column name and the field shown in lists and lookups; the StartDate
    ''' property, FindMember, DisplayMember and mDataTableInit all read it, so renaming the column
    ''' means changing it here as well as in FieldNames.StartDate.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "StartDate"
    Public Const ClassNameToText As String = "Customer Pricing Period"
    Public Const TABLE_NAME As String = "[dbo].[CustomerPricingPeriod]"

    ''' <summary>
    ''' Cached PricingPeriodType object, created on the first read of the PricingPeriodType property
    ''' and reopened whenever PricingPeriodTypeId no longer matches its ID.
    ''' </summary>
    Private _pricingPeriodType As PricingPeriodType

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY StartDate"
    ''' <summary>
    ''' LIST_SQL with LIST_SQL_ORDER_BY forms the server query of ListAsDataTable, which returns
    ''' only the key, StartDate and EndDate, sorted by start date.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CustomerPricingPeriodId, StartDate, EndDate FROM [dbo].[CustomerPricingPeriod]"

#Region "GetFieldNames"
    ''' <summary>
    ''' Maps a property name to its column for filter expressions. Only the nine names listed map;
    ''' any other, such as CustomerProductPricings, falls through to the NotSupportedException. "ID"
    ''' maps to the key column CustomerPricingPeriodId.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case "StartDate"
                Return FieldNames.StartDate
            Case "EndDate"
                Return FieldNames.EndDate
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "PricingPeriodTypeId"
                Return FieldNames.PricingPeriodTypeId
            Case "Comment"
                Return FieldNames.Comment
            Case "PricingPriority"
                Return FieldNames.PricingPriority
        End Select
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Function
#End Region

#Region "clear values"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' The description is only the start date in the current culture's short date format, so the
    ''' same record reads differently under different regional settings; ToString returns this same
    ''' text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sReturnText As New System.Text.StringBuilder

            If sReturnText.Length > 0 Then sReturnText.Append(", ")
            sReturnText.Append(Me.StartDate.ToShortDateString)
            Return sReturnText.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return CustomerPricingPeriod.DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.CustomerPricingPeriodId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.CustomerPricingPeriodId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return CustomerPricingPeriod.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return CustomerPricingPeriod.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property


    ''' <summary>
    ''' The key reads as 0 when the column is DBNull, so an unsaved or cleared key can be tested
    ''' against 0; assigning Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item(FieldNames.CustomerPricingPeriodId)) Then
                Return 0
            Else
                Return mDataRow.Item(FieldNames.CustomerPricingPeriodId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item(FieldNames.CustomerPricingPeriodId) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.CustomerPricingPeriodId) = Value
            End If
        End Set
    End Property

    <DisplayName("Start Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.StartDate)>
    <Required(ErrorMessage:="Start Date is required")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property StartDate() As Date
        Get
            ' The row must hold a date here: the getter converts the column value to Date
            ' directly, and DBNull cannot convert.
            Return mDataRow.Item(CustomerPricingPeriod.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Date)
            mDataRow.Item(CustomerPricingPeriod.DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    <DisplayName("End Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.EndDate)>
    <Required(ErrorMessage:="End Date is required")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property EndDate() As Date
        Get
            Return mDataRow.Item(FieldNames.EndDate)
        End Get
        Set(ByVal Value As Date)
            mDataRow.Item(FieldNames.EndDate) = Value
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow.Item(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue is normalised to Constants.EmptyDateValue, the not-deleted marker, and
            ' RecordIsDeleted is derived from the stored value, so the flag and the column agree
            ' after any set through this property. AddNew writes the column directly and sets the
            ' flag itself.
            If Value = Date.MinValue Then Value = Constants.EmptyDateValue
            Me.RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow.Item(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' DBNull comes back as Nothing, which for a Date is Date.MinValue, not an error.
            ' AddNew is where this read-only value gets written.
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow.Item(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' The stamp is Nothing until an open or save fills it; updates send it as the
            ' InputOutput @ConcurTimeStamp and SaveRecord stores the value that comes back.
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow.Item(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow.Item(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    <DisplayName("Pricing Period Type")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PricingPeriodTypeId)>
    <Required(ErrorMessage:="Pricing Period Type is required")>
    <UIHint("DDLPricingPeriodTypes")>
    <RadListFilter(True, 0)>
    Public Property PricingPeriodTypeId() As Integer
        Get
            Return mDataRow.Item(FieldNames.PricingPeriodTypeId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item(FieldNames.PricingPeriodTypeId) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns a PricingPeriodType object matching PricingPeriodTypeId, reading the database only
    ''' when the cached object holds a different ID.
    ''' </summary>
    Public ReadOnly Property PricingPeriodType() As PricingPeriodType
        Get
            ' The first read creates the object on the same arguments and transaction and starts
            ' it as a new record, so there is an ID to compare below.
            If _pricingPeriodType Is Nothing Then
                _pricingPeriodType = New PricingPeriodType(mSysArgs, mDbTransaction)
                _pricingPeriodType.AddNew()
            End If
            With _pricingPeriodType
                ' An ID of -1 gives a blank new record instead of a database read; any other
                ' differing value goes to OpenRecord.
                If CInt(.ID) <> Me.PricingPeriodTypeId Then
                    If Me.PricingPeriodTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.PricingPeriodTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            ' The cache is cleared before the throw so the next read starts again
                            ' instead of reusing the object whose open failed. The With block
                            ' still refers to the object it began with, so .ClassNameAsWords is
                            ' read from that object, not from Nothing.
                            _pricingPeriodType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pricingPeriodType
        End Get
    End Property

    <DisplayName("Comment")>
    <DataType(DataType.MultilineText)>
    <RadPropertyKey(TABLE_NAME, FieldNames.Comment)>
    Public Property Comment() As String
        Get
            Return mDataRow.Item(FieldNames.Comment)
        End Get
        Set(ByVal Value As String)
            ' Surrounding spaces are trimmed on the way in, so "  note " is stored as "note"; VB
            ' Trim turns Nothing into an empty string.
            mDataRow.Item(FieldNames.Comment) = Trim(Value)
        End Set
    End Property

    <DisplayName("Pricing Priority")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PricingPriority)>
    <Required(ErrorMessage:="Pricing Priority is required")>
    Public Property PricingPriority() As Integer
        Get
            Return mDataRow.Item(FieldNames.PricingPriority)
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item(FieldNames.PricingPriority) = Value
        End Set
    End Property
#End Region

#Region "Child Collection Properties"

    ''' <summary>
    ''' Runs a new query on every read, passing this record's ID and the current time to
    ''' CustomerProductPricing, so nothing is cached and each access costs a database round trip.
    ''' </summary>
    Public ReadOnly Property CustomerProductPricings As List(Of CustomerProductPricing)
        Get
            Dim productPricing As New CustomerProductPricing(mSysArgs, mDbTransaction)
            Return productPricing.ListAsCustomerProductPricingsByCustomerPricingPeriodId(ID, Date.Now)
        End Get
    End Property

#End Region

#Region "Instance Methods"
    ''' <summary>
    ''' Starts a blank record: OldId 0 and mbIsNew make the next SaveRecord insert. CreatedDateTime
    ''' and DeletedDate are written straight to the row, so the DeletedDate setter's flag logic does
    ''' not run; RecordIsDeleted is set explicitly above instead.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: key 0, OldId 0 and mbIsNew make the next
    ''' SaveRecord insert a new row with the same field values. The insert sends neither
    ''' CreatedDateTime nor the stamp, and the save reads a fresh stamp back.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item(FieldNames.CustomerPricingPeriodId) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks by key only. DBNull answers False without a query; any other value becomes an Id =
    ''' filter for the filter overload, which defers to the base class.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A blank row from a fresh instance's table supplies this class's columns, and the
    ''' three-argument base overload fills it against the FieldNames.ToArray list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim newRow As DataRow
        Dim pricingPeriod As CustomerPricingPeriod = New CustomerPricingPeriod(mSysArgs, mDbTransaction)
        newRow = pricingPeriod.mDataTable.NewRow
        InitDataRow(dataRow, newRow, FieldNames.ToArray)
    End Sub


    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region " Class Methods"
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' A key of 0 is refused before any query; CInt of Nothing is also 0, so a missing value lands
    ''' here too. A value that cannot convert to Integer throws instead of returning a result.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Unexpected, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Server order: validate fields, check the stored stamp, stop on any error, stop with OK if
    ''' nothing changed, run the insert or update, read back key and stamp, audit, accept the row's
    ''' changes, broadcast, and move OldId to the saved key. Any exception is wrapped into a failed
    ''' result rather than thrown.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim softAction As IObjectEvents.zalbeRexAction
        ' The action is chosen from mbIsNew before saving, because a successful save sets mbIsNew
        ' to False while the audit and broadcast must still report an insert.
        If mbIsNew Then
            softAction = IObjectEvents.zalbeRexAction.RecordInserted
        Else
            softAction = IObjectEvents.zalbeRexAction.RecordUpdated
        End If

        Select Case mSysArgs.ClientType
            ' Client types hand the whole save to DalvaVanProvider. The local validation,
            ' concurrency check and audit below do not run in this process.
            Case ISystemArguments.ClientTypeIndex.SSClientType, ISystemArguments.ClientTypeIndex.CSClientType
                Dim clientMethodResult As New MethodResult
                If Not mSysArgs.DalvaVanProvider.SaveRecordData(Me, clientMethodResult.ErrorMessage) Then
                    clientMethodResult.Result = IMethodResult.MethodResultStatus.DbError
                Else
                    If broadCastEvents Then Broadcast(softAction, Me.ID)
                    clientMethodResult.Result = IMethodResult.MethodResultStatus.OK
                End If
                Return clientMethodResult
        End Select

        ' ReOpenRequired is reset at the start of each server save and set again only when the
        ' command affects no row.
        Me.ReOpenRequired = False
        Dim errors As List(Of IValidateRecordResult)
        errors = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then Return New MethodResult(errors)
        ' The no-change exit comes after validation, so an unchanged but invalid record still
        ' returns its errors, while an unchanged valid one returns OK without touching the
        ' database.
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Try
            Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim iRowCount As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

            ' Zero rows means the WHERE on key and stamp matched nothing, for example after
            ' another session saved this row and its stamp changed. The caller gets a Concurrency
            ' result, and ReOpenRequired asks it to reload before retrying.
            If iRowCount = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
            End If

            ' Only inserts take the new key from the ReturnId output filled by SCOPE_IDENTITY; on
            ' update ReturnId just echoes @WhereId, so the existing key is left alone.
            If mbIsNew Then mDataRow.Item(FieldNames.CustomerPricingPeriodId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            ' The audit runs before AcceptChanges, while the row still carries its original and
            ' changed values, and the broadcast follows both.
            SaveRecordAudit(softAction)
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(softAction, Me.ID)
            ' OldId now holds the saved key, which the next update sends as @WhereId and
            ' IsTimeStampCurrent filters on.
            OldId = Me.ID
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.OK

        Catch ex As Exception
            result = New MethodResult("Error Saving Customer Pricing Period", ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Syncs a checked list: for each checked key not found, a record is saved; for each unchecked
    ''' key found, records are deleted with EnforceDelete set. The first failing save or delete
    ''' returns at once, leaving earlier changes in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, ByVal parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SSClientType, ISystemArguments.ClientTypeIndex.CSClientType
                Dim clientMethodResult As New MethodResult
                If Not mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, clientMethodResult.ErrorMessage) Then
                    clientMethodResult.Result = IMethodResult.MethodResultStatus.DbError
                Else
                    clientMethodResult.Result = IMethodResult.MethodResultStatus.OK
                End If
                Return clientMethodResult
        End Select

        Dim iParentId As Integer = CInt(parentId)

        Dim filterArgs As New FilterArguments
        With filterArgs
            For iLp As Integer = 0 To checkedValues.Length - 1
                Dim checkedValue As Integer = CInt(checkedValues(iLp))
                .ClearFilterParameters()
                .Id("=") = checkedValue

                ' Each new record is a blank from AddNew, saved with broadcasting off.
                If Not RecordExists(filterArgs) Then
                    Me.AddNew()

                    Dim result As IMethodResult
                    result = Me.SaveRecord(False)

                    If result.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return result
                    End If

                End If

            Next
            For iLp As Integer = 0 To unCheckedValues.Length - 1
                Dim unCheckedValue As Integer = CInt(unCheckedValues(iLp))
                .ClearFilterParameters()
                .Id("=") = unCheckedValue

                ' EnforceDelete is set on this instance and stays set after the loop, so later
                ' calls on the same object also see it.
                If Me.RecordExists(filterArgs) Then
                    Me.EnforceDelete = True

                    Dim result As IMethodResult
                    result = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)

                    If result.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return result
                    End If

                End If

            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.OK)

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Insert or update is picked from mbIsNew; the parameters added next match the named values in
    ''' both SQL texts.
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
    ''' The key, CreatedDateTime and ConcurTimeStamp are left out of the column list, so their
    ''' stored values come from the database side. The column order here must match the VALUES list
    ''' below.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSQL As New Text.StringBuilder
        sSQL.Append("INSERT INTO [dbo].[CustomerPricingPeriod](")
        sSQL.Append(FieldNames.StartDate)
        sSQL.Append(", " & FieldNames.EndDate)
        sSQL.Append(", " & FieldNames.DeletedDate)
        sSQL.Append(", " & FieldNames.PricingPeriodTypeId)
        sSQL.Append(", " & FieldNames.Comment)
        sSQL.Append(", " & FieldNames.PricingPriority)
        sSQL.Append(") VALUES(")
        sSQL.Append(" @StartDate")
        sSQL.Append(", @EndDate")
        sSQL.Append(", @DeletedDate")
        sSQL.Append(", @PricingPeriodTypeId")
        sSQL.Append(", @Comment")
        sSQL.Append(", @PricingPriority")

        ' The trailing SELECT in the same batch reads the new identity and its stamp into the
        ' output parameters, so SaveRecord can store both without reopening the record.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerPricingPeriod] WHERE CustomerPricingPeriodId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSQL.ToString())
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. Filtering on both key and stamp is
    ''' what makes a stale save affect zero rows.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSQL As New Text.StringBuilder
        sSQL.Append("UPDATE [dbo].[CustomerPricingPeriod] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet)
        sSQL.Append(" WHERE CustomerPricingPeriodId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' After the update, the SELECT refreshes @ConcurTimeStamp with the stamp now stored and
        ' sets @ReturnId to the same key.
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerPricingPeriod] WHERE CustomerPricingPeriodId=@WhereId")
        Dim myDbCommand = myDb.GetSqlStringCommand(sSQL.ToString())
        ' WhereId is OldId, not ID, so the row is found by the key it was loaded or last saved
        ' under.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.StartDate, DbType.DateTime, Me.StartDate)
        myDb.AddInParameter(myDbCommand, FieldNames.EndDate, DbType.DateTime, Me.EndDate)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.PricingPeriodTypeId, DbType.Int32, Me.PricingPeriodTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.Comment, DbType.String, Me.Comment)
        myDb.AddInParameter(myDbCommand, FieldNames.PricingPriority, DbType.Int32, Me.PricingPriority)

        ' The stamp parameter is added straight to the SqlCommand, so the Database must yield a
        ' SqlCommand or the cast throws. Inserts only receive a stamp; updates also send the
        ' current one for the WHERE comparison.
        Dim myOutputParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            myOutputParameter.Direction = ParameterDirection.Output
        Else
            myOutputParameter.Direction = ParameterDirection.InputOutput
            myOutputParameter.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub


    ''' <summary>
    ''' Collects every failing rule instead of stopping at the first, so one call can report several
    ''' fields. Empty dates are recognised by comparison with Constants.EmptyDateValue.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim Errors As New List(Of IValidateRecordResult)

        If Me.StartDate = Constants.EmptyDateValue Then
            Errors.Add(New ValidateRecordResult(CustomerPricingPeriod.DISPLAY_FIELDNAME, "Start Date must be specified."))
        End If
        If Me.EndDate = Constants.EmptyDateValue Then
            Errors.Add(New ValidateRecordResult(FieldNames.EndDate, "End Date must be specified."))
        End If
        If Me.PricingPeriodTypeId = 0 Then
            Errors.Add(New ValidateRecordResult(FieldNames.PricingPeriodTypeId, "Pricing Period Type must be specified."))
        End If
        ' Only negative priorities fail; 0, the column default, passes.
        If Me.PricingPriority < 0 Then
            Errors.Add(New ValidateRecordResult(FieldNames.PricingPriority, "Pricing Priority must be specified."))
        End If
        ' The end must be strictly later than the start: a period starting and ending on the same
        ' day fails, as does one ending before it starts.
        If Me.EndDate <= Me.StartDate Then
            Errors.Add(New ValidateRecordResult(FieldNames.EndDate, "End Date must be after Start Date."))
        End If

        ' The overlap scan runs only when the AllowOverlappingPricingPeriods registry setting is
        ' off, and then queries the database on every validation.
        If Not Registry.AppReg(mSysArgs, mDbTransaction).AllowOverlappingPricingPeriods Then
            If CustomerPricingPeriodOverlaps() Then
                Errors.Add(New ValidateRecordResult(CustomerPricingPeriod.DISPLAY_FIELDNAME, "There is already an existing record within this date range."))
            End If
        End If

        Return Errors
    End Function

    ''' <summary>
    ''' SaveRecord calls this after ValidateRecord into the same list, so field errors and the
    ''' concurrency message come back together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    ''' Builds a filter on OldId and the stamp held in the row and lets the base overload decide
    ''' whether that record still exists; the early True applies only when the stamp column name is
    ''' empty.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' On the server the record is opened first so its DeletedDate applies, then the steps run as
    ''' DeleteRecordOK, DeleteChildren, the delete command, audit and broadcast; any failing step
    ''' stops the sequence with its result. Equals is type-sensitive, so only a boxed Integer 0 is
    ''' refused at the top; a zero of another numeric type reaches OpenRecord, which refuses it
    ''' there.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Unexpected, "Unable to delete " & Me.ClassNameAsWords & " & record where CustomerPricingPeriodId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SSClientType, ISystemArguments.ClientTypeIndex.CSClientType
                Dim clientMethodResult As IMethodResult = New MethodResult
                If Not mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, clientMethodResult.ErrorMessage) Then
                    clientMethodResult.Result = IMethodResult.MethodResultStatus.DbError
                Else
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                    clientMethodResult.Result = IMethodResult.MethodResultStatus.OK
                End If
                Return clientMethodResult
        End Select

        Try
            Dim result As IMethodResult
            result = Me.OpenRecord(value)
            ' Unless EnforceDelete is set, a record whose DeletedDate is earlier than the server
            ' date ends the call with OK and nothing changed. This test runs only after the OpenRecord
            ' call succeeded.
            If result.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
            result = Me.DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
            ' DeleteChildren returns OK without touching any rows, so the count in DeleteRecordOK
            ' is what stops a delete while CustomerProductPricing rows refer to this period.
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value

                ' The command's row count is not read, so RecordIsDeleted is set once the command
                ' runs without an exception.
                Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
                RecordIsDeleted = True
            End With
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            If TypeOf ex Is SqlClient.SqlException Then
                ' A SqlException with this Number is reported through
                ' CreateForeignKeyConstraintErrorMessage. Any other exception returns its own
                ' message.
                If DirectCast(ex, SqlClient.SqlException).Number = 547 Then Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Customer Pricing Period' Record: " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Answers whether the record may be deleted. Errors block; otherwise ignoreWarnings gives OK
    ''' at once, and warnings alone return the result still marked Unexpected for the caller to
    ''' confirm.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Unexpected)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SSClientType, ISystemArguments.ClientTypeIndex.CSClientType
                ' Client types get the whole check from DalvaVanProvider, and the firewall count
                ' below does not run here.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.Unexpected
                End If
                Return result
        End Select

        ' This server path never sets WarningMessage, so when the count adds no error every branch
        ' below ends in OK.
        Dim className = Me.ClassNameAsWords

        '===========================================================
        'START OF GENERATED DELETE FIREWALL CODE
        '===========================================================
        Dim productPricing As New CustomerProductPricing(mSysArgs, mDbTransaction)
        ' Counts CustomerProductPricing rows linked to this period as of now; any count above zero
        ' appends a message such as "... is currently assigned to 3 ... record(s), cannot delete".
        Dim iCustomerProductPricingCount As Integer = productPricing.RecordCountByCustomerPricingPeriodId(value, Date.Now)
        If iCustomerProductPricingCount > 0 Then
            result.ErrorMessage &= className & " is currently assigned to " & iCustomerProductPricingCount & " " & productPricing.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End If
        '===========================================================
        'END OF GENERATED DELETE FIREWALL CODE
        '===========================================================

        If Len(result.ErrorMessage) > 0 Then
            Return result
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        ElseIf Len(result.WarningMessage) > 0 Then
            Return result
        Else
            result.Result = IMethodResult.MethodResultStatus.OK
            Return result
        End If

    End Function

    ''' <summary>
    ''' Delegates to the base batch delete with a fresh instance built on the system arguments only,
    ''' without the current transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New CustomerPricingPeriod(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The fresh filter carries only its constructor's default DeletedDate parameter; broadcasting
    ''' is off and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child rows are deleted; the Try only wraps a plain OK result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Customer Pricing Period", ex)
        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete set, ClearFilterParameters runs on the fresh filter before the caller
    ''' adds its own conditions; otherwise the filter keeps what its constructor added.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes the periods of one type through the filter-based delete, starting from
    ''' GetDeleteFilterArguments so EnforceDelete decides how the filter begins.
    ''' </summary>
    Public Function DeleteRecordsByPricingPeriodTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PricingPeriodTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Restores a soft-deleted record through a separate instance, so this object's own row is not
    ''' reloaded. Nothing happens when the DeletedDate column name is empty, and an open or save
    ''' failure throws InvalidOperationException carrying the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If FieldNames.DeletedDate.Length <> 0 Then
            Dim pricingPeriod As New CustomerPricingPeriod(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = pricingPeriod.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New InvalidOperationException(result.ErrorMessage)
            ' The deletion time less one minute goes to the child step, e.g. a parent deleted at
            ' 10:00 passes 09:59; it is read before the column is cleared below.
            Dim originalDeletedDate As Date = pricingPeriod.DeletedDate.AddMinutes(-1)
            pricingPeriod.DeletedDate = Constants.EmptyDateValue
            result = pricingPeriod.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Throw New InvalidOperationException(result.ErrorMessage)
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' Lists the CustomerProductPricing children of the period with the date from ReActivateRecord
    ''' and calls ReActivateRecord on each, passing the child's own ID.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        Dim productPricing As New CustomerProductPricing(mSysArgs, mDbTransaction)
        Dim productPricings As List(Of CustomerProductPricing) = productPricing.ListAsCustomerProductPricingsByCustomerPricingPeriodId(CInt(value), originalDeletedDate)
        For Each childPricing As CustomerProductPricing In productPricings
            childPricing.ReActivateRecord(childPricing.ID)
        Next
    End Sub

#End Region

#Region "FilterArguments Class"
    ''' <summary>
    ''' Typed filter builder for this table. Each property stores a condition on one column with the
    ''' operator given as its index, as in Id("&gt;") = 0; reading returns the stored value or the
    ''' default shown, 0, Date.MinValue, "" or Nothing, when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomerPricingPeriod.TABLE_NAME, FieldNames.CustomerPricingPeriodId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(CustomerPricingPeriod.TABLE_NAME, FieldNames.CustomerPricingPeriodId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property StartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(CustomerPricingPeriod.TABLE_NAME, CustomerPricingPeriod.DISPLAY_FIELDNAME, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(CustomerPricingPeriod.TABLE_NAME, CustomerPricingPeriod.DISPLAY_FIELDNAME, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub StartDateRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(CustomerPricingPeriod.TABLE_NAME, CustomerPricingPeriod.DISPLAY_FIELDNAME, fromDate, toDate)
        End Sub

        Public Property EndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(CustomerPricingPeriod.TABLE_NAME, FieldNames.EndDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(CustomerPricingPeriod.TABLE_NAME, FieldNames.EndDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub EndDateRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(CustomerPricingPeriod.TABLE_NAME, FieldNames.EndDate, fromDate, toDate)
        End Sub

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(CustomerPricingPeriod.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(CustomerPricingPeriod.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(CustomerPricingPeriod.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(CustomerPricingPeriod.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(CustomerPricingPeriod.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(CustomerPricingPeriod.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(CustomerPricingPeriod.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(CustomerPricingPeriod.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property PricingPeriodTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomerPricingPeriod.TABLE_NAME, FieldNames.PricingPeriodTypeId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(CustomerPricingPeriod.TABLE_NAME, FieldNames.PricingPeriodTypeId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(CustomerPricingPeriod.TABLE_NAME, FieldNames.Comment, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(CustomerPricingPeriod.TABLE_NAME, FieldNames.Comment, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PricingPriority(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomerPricingPeriod.TABLE_NAME, FieldNames.PricingPriority, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(CustomerPricingPeriod.TABLE_NAME, FieldNames.PricingPriority, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Each new instance starts with the default DeletedDate parameter for this table, so even
        ''' a filter with nothing else set carries that condition.
        ''' </summary>
        Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(CustomerPricingPeriod.TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

    ''' <summary>
    ''' Gives the base class filters of the nested type, which the DirectCast in FetchList depends
    ''' on.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

#End Region

#Region "FieldNames Class"
    ''' <summary>
    ''' Column names used by the SQL strings, the DataTable and the filters. Id and
    ''' CustomerPricingPeriodId hold the same name, so either refers to the key.
    ''' </summary>
    Public Class FieldNames
        Public Sub New()
        End Sub

        Public Const Id As String = "CustomerPricingPeriodId"
        Public Const CustomerPricingPeriodId As String = "CustomerPricingPeriodId"
        Public Const StartDate As String = "StartDate"
        Public Const EndDate As String = "EndDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const PricingPeriodTypeId As String = "PricingPeriodTypeId"
        Public Const Comment As String = "Comment"
        Public Const PricingPriority As String = "PricingPriority"
        Public Const OpenRecordSelect As String = "SELECT  CustomerPricingPeriodId, StartDate, EndDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, PricingPeriodTypeId, Comment, PricingPriority FROM [dbo].[CustomerPricingPeriod]"

        ''' <summary>
        ''' The order matches the columns built in mDataTableInit and the OpenRecordSelect list;
        ''' InitDataRow and GetFieldNames both use this array, so a new column belongs in all of
        ''' these places.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.CustomerPricingPeriodId, FieldNames.StartDate, FieldNames.EndDate, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.PricingPeriodTypeId, FieldNames.Comment, FieldNames.PricingPriority}
        End Function
    End Class

#End Region

#Region "Non Audited Methods"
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

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords feeds the messages built in DeleteRecord and DeleteRecordOK.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Get converts the row to a dictionary; Set loads a dictionary into the row, creating the row
    ''' with NewData when there is none, then derives OldId, mbIsNew and RecordIsDeleted from the
    ''' loaded values.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(Value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            ' A key of 0 marks the data as unsaved so the next SaveRecord inserts; any other key
            ' makes it an update against that key through OldId.
            mbIsNew = (CInt(mDataRow(FieldNames.CustomerPricingPeriodId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region "Initialisation"
    ''' <summary>
    ''' These defaults fill new rows: key, type and priority 0, empty comment, DeletedDate at the
    ''' not-deleted marker. A PricingPeriodTypeId still 0 at save time fails ValidateRecord.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim column As DataColumn
            column = New DataColumn(FieldNames.CustomerPricingPeriodId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(CustomerPricingPeriod.DISPLAY_FIELDNAME, GetType(Date))
            ' Date.Today is taken once, when the table is built, so a long-lived instance keeps
            ' that day as its default start.
            column.DefaultValue = Date.Today
            .Columns.Add(column)
            column = New DataColumn(FieldNames.EndDate, GetType(Date))
            ' A new period runs until this far-future end date unless another is set.
            column.DefaultValue = New DateTime(2099, 12, 31)
            .Columns.Add(column)
            column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(column)
            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
            column = New DataColumn(FieldNames.PricingPeriodTypeId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(FieldNames.Comment, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn(FieldNames.PricingPriority, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

        End With
    End Sub

#End Region

#Region "Class Methods"
    ''' <summary>
    ''' Opens the period covering a date, inclusive at both ends: a period from 1 March to 31 March
    ''' matches both 1 March and 31 March.
    ''' </summary>
    Public Function OpenRecordByRequiredByDate(requiredByDate As Date) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .StartDate("<=") = requiredByDate
            .EndDate(">=") = requiredByDate
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' True when another period shares at least one day with this one, using inclusive bounds.
    ''' Another period 1 March–31 March against this 15 March–30 June overlaps, since 1 March &lt;=
    ''' 30 June and 15 March &lt;= 31 March; starting this one on 1 April does not, since 1 April
    ''' &gt; 31 March. A period ending on the day this one starts does overlap.
    ''' </summary>
    Private Function CustomerPricingPeriodOverlaps() As Boolean
        Dim filterArgs As New FilterArguments
        ' This record is excluded by its current ID; a new record has ID 0, so no stored period is
        ' excluded by key. The filter still carries its default DeletedDate parameter.
        filterArgs.Id("<>") = ID
        ' A separate instance runs the fetch so this object's row is untouched.
        Dim datTable As DataTable = New CustomerPricingPeriod(mSysArgs, mDbTransaction).FetchListWithProperties(filterArgs, New String() {CustomerPricingPeriod.DISPLAY_FIELDNAME, FieldNames.EndDate})
        For Each row As DataRow In datTable.Rows
            Dim iOtherCustomerPricingPeriodId As Integer = row.NzInt(FieldNames.CustomerPricingPeriodId)
            If iOtherCustomerPricingPeriodId > 0 Then
                Dim dtOtherCustomerPricingPeriodStartDate As Date = row.Nz(Of Date)(CustomerPricingPeriod.DISPLAY_FIELDNAME, Constants.EmptyDateValue)
                Dim dtOtherCustomerPricingPeriodEndDate As Date = row.Nz(Of Date)(FieldNames.EndDate, Constants.EmptyDateValue)
                If dtOtherCustomerPricingPeriodStartDate <= EndDate And StartDate <= dtOtherCustomerPricingPeriodEndDate Then Return True
            End If
        Next
        Return False
    End Function


#End Region
#Region "FetchList"
    ''' <summary>
    ''' Only the empty OptionalStringArgument is supported; anything else throws. Dates come back
    ''' converted to VARCHAR text, newest start date first.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim strSelect, strOrderBy, strOptionalWhere, strWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strOptionalWhere = ""
                strSelect = "SELECT  [dbo].[CustomerPricingPeriod].CustomerPricingPeriodId As [ID], CONVERT(VARCHAR(40), [dbo].[CustomerPricingPeriod].StartDate) AS [Start Date], CONVERT(VARCHAR(40), [dbo].[CustomerPricingPeriod].EndDate) AS [End Date] FROM [dbo].[CustomerPricingPeriod]"
                strOrderBy = " Order By StartDate desc"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        strWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, strSelect, strWhere, strOrderBy, strOptionalWhere)
    End Function


    ''' <summary>
    ''' The filter is forced to Id &gt; 0, changing the caller's object; Nothing gets a fresh
    ''' filter, and an IFilterArguments of any other type fails the DirectCast.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySql As String) As Object


        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        With DirectCast(filterArgs, FilterArguments)
            .Id(">") = 0
        End With

        Dim strSelect, strOptionalWhere, strWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOIN drops any period whose PricingPeriodTypeId has no matching
                ' PricingPeriodType row.
                strSelect = "SELECT CustomerPricingPeriod.CustomerPricingPeriodId AS ID, PricingPeriodType.PricingPeriodTypeDescription AS [Type], CustomerPricingPeriod.StartDate AS [Start Date], CustomerPricingPeriod.EndDate AS [End Date], CustomerPricingPeriod.PricingPriority AS [Priority], CustomerPricingPeriod.DeletedDate AS [Deleted Date], CustomerPricingPeriod.ConcurTimeStamp AS [Concur Time Stamp], CustomerPricingPeriod.Comment FROM CustomerPricingPeriod INNER JOIN PricingPeriodType ON CustomerPricingPeriod.PricingPeriodTypeId = PricingPeriodType.PricingPeriodTypeId"
                strOptionalWhere = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, strSelect, strWhere, orderBySql, strOptionalWhere)
    End Function


#End Region

#Region "AutoGen Methods"

    Public Function CustomerPricingPeriods() As IQueryable(Of CustomerPricingPeriod)
        Return CustomerPricingPeriods(New FilterArguments)
    End Function

    ''' <summary>
    ''' Loads full rows matching the filter and opens one object per row through
    ''' OpenRecordByDataRow, each sharing this instance's arguments and transaction.
    ''' </summary>
    Private Function CustomerPricingPeriods(filterArgs As IFilterArguments) As IQueryable(Of CustomerPricingPeriod)
        Dim datTable As DataTable
        Dim strSelect As String = "SELECT  CustomerPricingPeriodId, StartDate, EndDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, PricingPeriodTypeId, Comment, PricingPriority FROM [dbo].[CustomerPricingPeriod]"
        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, strSelect, strWhere, "", "")
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim pricingPeriods As New List(Of CustomerPricingPeriod)
        For Each row As DataRow In datTable.Rows
            Dim pricingPeriod = New CustomerPricingPeriod(mSysArgs, mDbTransaction)
            pricingPeriod.OpenRecordByDataRow(row)
            pricingPeriods.Add(pricingPeriod)
        Next
        ' AsQueryable over an in-memory array: further LINQ operators on the result run in memory,
        ' not as SQL.
        Return pricingPeriods.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Any OptionalStringArgument other than empty throws NotImplementedException on the server
    ''' path.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SSClientType, ISystemArguments.ClientTypeIndex.CSClientType
                ' Client types get the list from DalvaVanProvider, and the SQL below is not used.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim strSelect As String
        Dim strSelectOrderBy As String
        Dim strOptionalWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSelect = LIST_SQL
                strSelectOrderBy = LIST_SQL_ORDER_BY
                strOptionalWhere = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, strSelect, strWhere, strSelectOrderBy, strOptionalWhere)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Return datTable
    End Function


    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function


    ''' <summary>
    ''' Uniqueness is judged on the field list GetMappedFieldNames returns when given an empty
    ''' starting array.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim arrProperties As String() = New String() {}
        arrProperties = GetMappedFieldNames(arrProperties)
        Return Data.IsRecordUniqueInDataTable(datTable, row, arrProperties)
    End Function


    ''' <summary>
    ''' Passes an empty order-by to the two-argument FetchList.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim config As String = String.Empty
        Return FetchList(filterArgs, config)
    End Function


    ''' <summary>
    ''' The server path recognises no fetch names, so each call reaching it throws
    ''' NotImplementedException naming the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SSClientType, ISystemArguments.ClientTypeIndex.CSClientType
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Function

    ''' <summary>
    ''' On the server no method name is handled: each call returns False with errmsg naming the
    ''' unsupported method.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SSClientType, ISystemArguments.ClientTypeIndex.CSClientType
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same pattern for the DataSet overload: on the server each name returns False with errMsg
    ''' set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SSClientType, ISystemArguments.ClientTypeIndex.CSClientType
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' No FilterArguments is created here, so the default DeletedDate parameter its constructor
    ''' adds is not supplied.
    ''' </summary>
    Public Function ListAsCustomerPricingPeriods() As List(Of CustomerPricingPeriod)
        Return ListAsCustomerPricingPeriods(Nothing)
    End Function

    Private Function ListAsCustomerPricingPeriods(filterArgs As IFilterArguments) As List(Of CustomerPricingPeriod)
        Dim datTable As DataTable
        Dim strSelect As String = "SELECT  CustomerPricingPeriodId, StartDate, EndDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, PricingPeriodTypeId, Comment, PricingPriority FROM [dbo].[CustomerPricingPeriod]"
        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, strSelect, strWhere, "", "")
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim pricingPeriods As New List(Of CustomerPricingPeriod)
        For Each row As DataRow In datTable.Rows
            Dim pricingPeriod = New CustomerPricingPeriod(mSysArgs, mDbTransaction)
            pricingPeriod.OpenRecordByDataRow(row)
            pricingPeriods.Add(pricingPeriod)
        Next
        Return pricingPeriods
    End Function

    ''' <summary>
    ''' Only the listed properties are fetched, through the base FetchListWithProperties, before one
    ''' object is opened per row.
    ''' </summary>
    Public Function ListAsCustomerPricingPeriodsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of CustomerPricingPeriod)
        Dim pricingPeriods As New List(Of CustomerPricingPeriod)
        Dim datTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        For Each row As DataRow In datTable.Rows
            Dim pricingPeriod = New CustomerPricingPeriod(mSysArgs, mDbTransaction)
            pricingPeriod.OpenRecordByDataRow(row)
            pricingPeriods.Add(pricingPeriod)
        Next
        Return pricingPeriods
    End Function

    ''' <summary>
    ''' The ByDeletedDate helpers filter DeletedDate &gt;= value on top of the constructor's default
    ''' parameter; a value of 1 June keeps rows whose DeletedDate is on or after 1 June.
    ''' </summary>
    Public Function CustomerPricingPeriodsByDeletedDate(value As Date) As IQueryable(Of CustomerPricingPeriod)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return CustomerPricingPeriods(filterArgs)
    End Function


    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function


    Public Function ListAsCustomerPricingPeriodsByDeletedDate(value As Date) As List(Of CustomerPricingPeriod)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsCustomerPricingPeriods(filterArgs)
    End Function


    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' The ByPricingPeriodTypeId helpers combine PricingPeriodTypeId = value with DeletedDate &gt;=
    ''' deletedDate; the queryable, table, list, combo and count variants differ only in which
    ''' method runs the filter.
    ''' </summary>
    Public Function CustomerPricingPeriodsByPricingPeriodTypeId(value As Integer, deletedDate As Date) As IQueryable(Of CustomerPricingPeriod)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PricingPeriodTypeId("=") = value
        Return CustomerPricingPeriods(filterArgs)
    End Function


    Public Function ListAsDataTableByPricingPeriodTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PricingPeriodTypeId("=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function


    Public Function ListAsCustomerPricingPeriodsByPricingPeriodTypeId(value As Integer, deletedDate As Date) As List(Of CustomerPricingPeriod)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PricingPeriodTypeId("=") = value
        Return ListAsCustomerPricingPeriods(filterArgs)
    End Function


    Public Function FetchListForComboControlByPricingPeriodTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PricingPeriodTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Counts through the base RecordCount with the same DeletedDate &gt;= value filter the list
    ''' helpers use.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function


    Public Function RecordCountByPricingPeriodTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PricingPeriodTypeId("=") = value
        Return Me.RecordCount(filterArgs)
    End Function
#End Region

End Class
