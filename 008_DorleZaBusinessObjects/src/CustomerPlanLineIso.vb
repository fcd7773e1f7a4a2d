' Maps one row of the [dbo].[CustomerPlanLineISO] table onto a business object whose fields all
' live in one DataRow, mDataRow, built from the schema in mDataTableInit. The row holds a plan
' line id, an ISO week, a year and a total. Properties read and write that row directly, and
' SaveRecord turns it into an INSERT or a timestamp-checked UPDATE. The open, list, combo and
' queryable methods fill rows or tables from SELECTs built with the nested FilterArguments. For
' data-service and web-service client types most operations hand the object to DalvaVanProvider
' instead of touching the database. OldId, mbIsNew and ConcurTimeStamp carry state between
' opening, saving and deleting, so a record must be opened or started with AddNew before it is
' saved.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' The DataContract attribute opts the class into data-contract serialization; this class itself
''' declares no DataMember members.
''' </summary>
<DataContract()>
Public Class CustomerPlanLineIso
    Inherits BaseBusinessClass


    ''' <summary>
    ''' Holds the foreign-key column name, CustomerPlanLineId, and also serves as the find, display,
    ''' filter and parameter key, so changing it changes all of those uses at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CustomerPlanLineId"
    Public Const ClassNameToText As String = "Customer Plan Line Iso"
    ''' <summary>
    ''' Serves both as SQL text and as the table key for every FilterArguments filter; the literal
    ''' table names inside the SQL strings below repeat it and have to be kept in step by hand.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CustomerPlanLineISO]"

    ''' <summary>
    ''' Backing cache for the CustomerPlanLine property; it is reused and reopened when the foreign
    ''' key changes rather than being created anew.
    ''' </summary>
    Private _customerPlanLine As CustomerPlanLine

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when the stored row's
    ''' timestamp no longer matches the one held in memory.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = _
     "This record has been modified by another user."


    ''' <summary>
    ''' Used by ListAsDataTable for an empty OptionalStringArgument; it carries no WHERE or ORDER BY
    ''' of its own, since those come from the filter and from LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = _
     "SELECT CustomerPlanLineISOId, CustomerPlanLineId " + _
     "As [Customer Plan Line] " + _
     "FROM [dbo].[CustomerPlanLineISO]"
    Private Const LIST_SQL_ORDER_BY As String = _
     " ORDER BY CustomerPlanLineId"


    ''' <summary>
    ''' Lets base-class code get a filter of this class's own type, whose constructor already adds
    ''' the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function


    ''' <summary>
    ''' Translates a property's member name into the column used in filter expressions. Every listed
    ''' property maps to a same-named column except ID, which maps to CustomerPlanLineISOId. Any
    ''' other member, including the CustomerPlanLine navigation property, throws
    ''' NotSupportedException, so a new persisted property needs a case here too.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "CustomerPlanLineISOId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "IsoWeek" : Return "IsoWeek"
            Case "Total" : Return "Total"
            Case "Year" : Return "Year"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"

            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function


#Region "standardProperties"

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Built only from CustomerPlanLineId: a row whose CustomerPlanLineId is 42 yields "42". Two
    ''' ISO rows of the same plan line therefore share one description, and ToString returns the
    ''' same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As New System.Text.StringBuilder
            If s.Length > 0 Then
                s.Append(", ")
            End If
            s.Append(CustomerPlanLineId.ToString)
            Return s.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Primary key and value member both name the identity column, while the display and find
    ''' members use the foreign-key column.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "CustomerPlanLineISOId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "CustomerPlanLineISOId"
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
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

#End Region

#Region "Object Properties"

    ''' <summary>
    ''' A DBNull key reads as 0, the same value that OpenRecord, DeleteRecord and the RecordData
    ''' setter treat as no record. Assigning Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("CustomerPlanLineISOId")) Then
                Return 0
            End If
            Return mDataRow("CustomerPlanLineISOId")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("CustomerPlanLineISOId") = DBNull.Value
            Else
                mDataRow("CustomerPlanLineISOId") = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Required cannot reject 0 on an Integer, because a value type is never null, and AddNew's
    ''' column default is 0. ValidateRecord is what turns 0 into an error. The getter has no DBNull
    ''' check, so the cell must hold a value.
    ''' </summary>
    <System.ComponentModel.DisplayName("Customer Plan Line")>
    <RadPropertyKey("[dbo].[CustomerPlanLineISO]", DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Customer Plan Line is required")>
    <UIHint("DDLCustomerPlanLines")>
    <RadListFilter(True, 0)>
    Public Property CustomerPlanLineId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property


    ''' <summary>
    ''' Lazily creates one CustomerPlanLine on the same system arguments and transaction, then keeps
    ''' it in step with CustomerPlanLineId. A key of -1 resets it with AddNew, and any other
    ''' differing key reopens it. With a cached line whose ID is 7 and CustomerPlanLineId 42,
    ''' OpenRecord(42) runs. If that fails, the cache is dropped and an ApplicationException with
    ''' the error text is thrown, so the next read starts afresh.
    ''' </summary>
    Public ReadOnly Property CustomerPlanLine() As CustomerPlanLine
        Get
            If _customerPlanLine Is Nothing Then
                _customerPlanLine = New CustomerPlanLine(mSysArgs, mDbTransaction)
                _customerPlanLine.AddNew()
            End If
            Dim m As CustomerPlanLine = _customerPlanLine
            ' Reopens only when the IDs differ, so repeated reads for the same key query the
            ' database once.
            If CInt(m.ID) <> Me.CustomerPlanLineId Then
                If Me.CustomerPlanLineId = -1 Then
                    m.AddNew()
                Else
                    Dim mr As IMethodResult = m.OpenRecord(Me.CustomerPlanLineId)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        _customerPlanLine = Nothing
                        Throw New ApplicationException("Unable to open " + m.ClassNameAsWords + " record. " + mr.ErrorMessage)
                    End If
                End If
            End If
            m = Nothing
            Return _customerPlanLine
        End Get
    End Property


    ''' <summary>
    ''' Read and written straight through the row; ValidateRecord rejects only 0, and no other range
    ''' is enforced in this class.
    ''' </summary>
    <System.ComponentModel.DisplayName("Iso Week")>
    <RadPropertyKey("[dbo].[CustomerPlanLineISO]", "IsoWeek")>
    <Required(ErrorMessage:="Iso Week is required")>
    Public Property IsoWeek() As Integer
        Get
            Return mDataRow("IsoWeek")
        End Get
        Set(ByVal value As Integer)
            mDataRow("IsoWeek") = value
        End Set
    End Property


    ''' <summary>
    ''' Because ValidateRecord treats 0 as missing, a Total of 0 stops SaveRecord's local path with
    ''' a validation error.
    ''' </summary>
    <System.ComponentModel.DisplayName("Total")>
    <RadPropertyKey("[dbo].[CustomerPlanLineISO]", "Total")>
    <Required(ErrorMessage:="Total is required")>
    Public Property Total() As Integer
        Get
            Return mDataRow("Total")
        End Get
        Set(ByVal value As Integer)
            mDataRow("Total") = value
        End Set
    End Property


    <System.ComponentModel.DisplayName("Year")>
    <RadPropertyKey("[dbo].[CustomerPlanLineISO]", "Year")>
    <Required(ErrorMessage:="Year is required")>
    Public Property Year() As Integer
        Get
            Return mDataRow("Year")
        End Get
        Set(ByVal value As Integer)
            mDataRow("Year") = value
        End Set
    End Property


    ''' <summary>
    ''' Soft-delete marker. Assigning Nothing, DateTime's default, is normalised to
    ''' Constants.EmptyDateValue. RecordIsDeleted is recomputed on every set, so it is True exactly
    ''' when the stored date differs from that empty marker.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[CustomerPlanLineISO]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As DateTime)
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property


    ''' <summary>
    ''' Read-only here and absent from the INSERT columns and the save parameters, so the value
    ''' AddNew puts in the row is never sent by SaveRecord. A DBNull cell reads as Nothing, which
    ''' for DateTime is its default value.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[CustomerPlanLineISO]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            End If
            Return mDataRow("CreatedDateTime")
        End Get
    End Property


    ''' <summary>
    ''' Holds the server-side concurrency value. SaveRecord refreshes it from the command's output
    ''' parameter after each write, and the UPDATE matches only while it equals the stored value.
    ''' DBNull reads as Nothing, as on a row never saved.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[CustomerPlanLineISO]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            End If
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region "Standard Functions"

    ''' <summary>
    ''' Starts a fresh row. mbIsNew makes the next SaveRecord insert, and OldId 0 means no stored
    ''' key yet. The new DataRow takes the mDataTableInit defaults: 0 for numbers and EmptyDateValue
    ''' for DeletedDate. A cached CustomerPlanLine is left alone and resyncs on its next read.
    ''' </summary>
    Public Overrides Sub AddNew()
        Me.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False

        mDataRow = Me.CreateDataRow()

        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub


    ''' <summary>
    ''' Keeps every field value but marks the row new with key 0, so the next SaveRecord inserts a
    ''' copy. The old ConcurTimeStamp is not sent then, because on insert that parameter is
    ''' output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        Me.OldId = 0
        mDataRow("CustomerPlanLineISOId") = 0
    End Sub


    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' DBNull gives False without a query. Otherwise the value is cast to Integer, which throws for
    ''' values that cannot convert, and a key-only filter is checked.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim ft As New FilterArguments
        With ft
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return RecordExists(ft)
    End Function


    ''' <summary>
    ''' Builds a blank template row from a throwaway instance on the same arguments and transaction,
    ''' then passes both rows and the column list from FieldNames to the base overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim templateRow As DataRow
        Dim o As New CustomerPlanLineIso(Me.mSysArgs, Me.mDbTransaction)
        templateRow = o.mDataTable.NewRow
        InitDataRow(dataRow, templateRow, CustomerPlanLineIso.FieldNames.ToArray())
    End Sub


    ''' <summary>
    ''' Shadows rather than overrides, so this Integer-typed version applies only when called
    ''' through a CustomerPlanLineIso reference.
    ''' </summary>
    Public Shadows Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    Public Overrides Function GetFieldNames() As String()
        Return CustomerPlanLineIso.FieldNames.ToArray()
    End Function


    ''' <summary>
    ''' A key of 0 fails at once without querying. Any other key is cast to Integer, placed in a
    ''' fresh filter whose parameters are cleared first, and opened through
    ''' OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim ft As IFilterArguments
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        ft = New FilterArguments
        With CType(ft, FilterArguments)
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(ft)
    End Function


    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' Both client branches pick Add or Update from mbIsNew before saving, and that action is what
    ''' Broadcast and SaveRecordAudit receive. Passing broadCastEvents False, as SaveCheckedListData
    ''' does, saves without notifying listeners.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim a As IObjectEvents.zalbeRexAction
        Dim m As IMethodResult = New MethodResult
        If Me.mbIsNew Then
            a = IObjectEvents.zalbeRexAction.Add
        Else
            a = IObjectEvents.zalbeRexAction.Update
        End If
        Dim errors As List(Of IValidateRecordResult)
        ' Data-service and web-service clients delegate to DalvaVanProvider; every other client
        ' type runs the SQL below directly on mDb within mDbTransaction.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.data_service, ISystemArguments.ClientTypeIndex.web_service
                Dim mr As MethodResult = New MethodResult
                ' The object and mr.ErrorMessage go to the provider; a False return is reported as
                ' ServerError, and events are broadcast only on success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(a, Me.ID)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return mr

            Case Else
                ' Cleared first so that afterwards it is True only when this save's statement
                ' affected no rows.
                ReOpenRequired = False
                '* Validate record
                errors = Me.ValidateRecord()
                ' Field checks run before the database timestamp check and share one error list;
                ' any error returns before a command is built, so nothing is written.
                Call Me.ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' With no changes reported, this returns Success without a database round trip, so
                ' there is no audit and no broadcast.
                If Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                '* Save record
                Try
                    Dim dbCmnd As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(Me.mDb, Me.mbIsNew)

                    ' For an update, zero affected rows means the WHERE on id and ConcurTimeStamp
                    ' matched nothing, for instance after another user saved the row. The result
                    ' is Warning with ReOpenRequired set, and the in-memory row keeps its edits.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, Me.mDbTransaction, dbCmnd) = 0 Then
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Warning)
                    End If

                    If Me.mbIsNew Then
                        ' Only inserts copy the new key, from the ReturnId output parameter that
                        ' the INSERT batch fills with SCOPE_IDENTITY().
                        Me.mDataRow("CustomerPlanLineISOId") = CType(Me.mDb.GetParameterValue(dbCmnd, "ReturnId"), Integer)
                    End If

                    ' The literal is non-empty, so this branch always runs and the row takes the
                    ' timestamp read back after the write; the next update's WHERE depends on it.
                    If "ConcurTimeStamp".Length > 0 Then
                        Me.mDataRow("ConcurTimeStamp") = Me.mDb.GetParameterValue(dbCmnd, "ConcurTimeStamp")
                    End If

                    Call Me.SaveRecordAudit(a)


                    ' AcceptChanges makes the row's current values its original ones after the
                    ' audit is written.
                    Me.mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Me.Broadcast(a, Me.ID)
                    End If

                    ' OldId and mbIsNew change only after a successful write.
                    ' CreateUpdateDbCommand and IsTimeStampCurrent locate the stored row by OldId,
                    ' and an exception before this point leaves both unchanged.
                    Me.OldId = Me.ID
                    Me.mbIsNew = False
                    m.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception, including one raised by the audit or the broadcast after the
                    ' command ran, is wrapped into the returned result rather than thrown.
                    m = New MethodResult("Error Saving Customer Plan Line Iso", ex)
                End Try
                Return m
        End Select
    End Function


    ''' <summary>
    ''' Treats checkedValues and unCheckedValues as keys of this table. Each checked key with no
    ''' matching row leads to AddNew and SaveRecord(False) on this same instance. Each unchecked key
    ''' that has a row is removed through DeleteRecordsByFilterArguments. parentObjectTypeName and
    ''' optionalArgument are used only on the provider path.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object,
                                                  ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        '* 
        '* Description: manipulate the intersection table which stores data for the checked list box.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.data_service, ISystemArguments.ClientTypeIndex.web_service
                Dim mr As MethodResult = New MethodResult
                Dim success As Boolean = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage)
                If success Then
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return mr

            Case Else
                Dim ix, ct As Integer
                Dim iParentId As Integer = CType(parentId, Integer)

                Dim ft As New FilterArguments
                With ft
                    ' The first failing save stops the loop and returns its result, so later keys
                    ' are skipped, and earlier inserts remain unless the caller's transaction is
                    ' rolled back.
                    For ix = 0 To checkedValues.Length - 1
                        ct = CType(checkedValues(ix), Integer)
                        .ClearFilterParameters()
                        .Id("=") = ct
                        If Not Me.RecordExists(ft) Then
                            '* Add
                            Me.AddNew()

                            Dim m As IMethodResult = Me.SaveRecord(False)

                            If m.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return m
                            End If

                            Debug.Assert(Me.mbIsNew = False, "record must not be new any more")
                        End If

                    Next ix

                    For ix = 0 To unCheckedValues.Length - 1
                        ct = CType(unCheckedValues(ix), Integer)
                        .ClearFilterParameters()
                        .Id("=") = ct
                        If Me.RecordExists(ft) Then
                            '* Delete Record
                            EnforceDelete = True
                            ' EnforceDelete is set on this instance just above and is not reset
                            ' here, so later DeleteRecord calls and GetDeleteFilterArguments on
                            ' the same object also see True. The delete runs without broadcasting
                            ' and with warnings ignored.
                            Dim m As IMethodResult = Me.DeleteRecordsByFilterArguments(ft, False, True)
                            If m.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return m
                            End If
                        End If
                    Next ix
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
    ''' The SQL is chosen by mbIsNew, while parameter directions follow bIsInsert. SaveRecord passes
    ''' mbIsNew for both, so they agree there; other callers need to pass a matching value.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim cmnd As System.Data.Common.DbCommand

        If Me.mbIsNew Then
            cmnd = CreateInsertDbCommand(myDb)
        Else
            cmnd = CreateUpdateDbCommand(myDb)
        End If

        Me.SaveRecordDbCommandCreateAddParameters(myDb, cmnd, bIsInsert)

        Return cmnd

    End Function

    ''' <summary>
    ''' The INSERT and a SELECT run as one batch. SCOPE_IDENTITY() returns the identity created in
    ''' this batch's scope, and that row's ConcurTimeStamp is read back into the output parameter.
    ''' CreatedDateTime is not in the column list.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim strSQL As New System.Text.StringBuilder
        strSQL.Append("INSERT INTO [dbo].[CustomerPlanLineISO](")
        strSQL.Append(DISPLAY_FIELDNAME)
        strSQL.Append(", IsoWeek")
        strSQL.Append(", Total")
        strSQL.Append(", Year")
        strSQL.Append(", DeletedDate")
        strSQL.Append(") VALUES(")
        strSQL.Append(" @CustomerPlanLineId")
        strSQL.Append(", @IsoWeek")
        strSQL.Append(", @Total")
        strSQL.Append(", @Year")
        strSQL.Append(", @DeletedDate")
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerPlanLineISO] WHERE CustomerPlanLineISOId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSQL.ToString)

    End Function


    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The row is matched by OldId and the
    ''' in-memory timestamp together, so editing the key still targets the originally loaded row,
    ''' and a changed timestamp leaves zero rows affected. The trailing SELECT copies the key into
    ''' ReturnId and reads the new timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim strSQL As New System.Text.StringBuilder

        strSQL.Append("UPDATE [dbo].[CustomerPlanLineISO] SET ")
        strSQL.Append(Me.SaveRecordUpdateSQLGet())
        strSQL.Append(" WHERE CustomerPlanLineISOId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomerPlanLineISO] WHERE CustomerPlanLineISOId=@WhereId")

        Dim cmnd As System.Data.Common.DbCommand
        cmnd = myDb.GetSqlStringCommand(strSQL.ToString)
        myDb.AddInParameter(cmnd, "WhereId", DbType.Int32, Me.OldId)

        Return cmnd

    End Function


    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, CustomerPlanLineIso.DISPLAY_FIELDNAME, System.Data.DbType.Int32, Me.CustomerPlanLineId)
        myDb.AddInParameter(myDbCommand, "IsoWeek", System.Data.DbType.Int32, Me.IsoWeek)
        myDb.AddInParameter(myDbCommand, "Total", System.Data.DbType.Int32, Me.Total)
        myDb.AddInParameter(myDbCommand, "Year", System.Data.DbType.Int32, Me.Year)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, Me.DeletedDate)

        Dim p As System.Data.SqlClient.SqlParameter
        p = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = Me.ConcurTimeStamp
        End If

        ' Output-only; SaveRecord reads it after an insert to learn the new key.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Treats 0 as not specified for each integer field, matching the mDataTableInit defaults. A
    ''' row made by AddNew and never filled fails with four errors, one per field, each keyed by its
    ''' column name.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        If Me.CustomerPlanLineId = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(CustomerPlanLineIso.DISPLAY_FIELDNAME, "Customer Plan Line must be specified."))
        End If
        If Me.IsoWeek = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(CustomerPlanLineIso.FieldNames.IsoWeek, "Iso Week must be specified."))
        End If
        If Me.Total = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(CustomerPlanLineIso.FieldNames.Total, "Total must be specified."))
        End If
        If Me.Year = 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(CustomerPlanLineIso.FieldNames.Year, "Year must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Adds a ConcurTimeStamp error when IsTimeStampCurrent reports that the stored row changed
    ''' since it was loaded. Being Overridable, a subclass can add more database checks to the same
    ''' list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult(CustomerPlanLineIso.FieldNames.ConcurTimeStamp, CustomerPlanLineIso.ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Filters on OldId and the in-memory timestamp and delegates to the base IsTimeStampCurrent
    ''' overload. The literal is non-empty, so the early True return is never taken.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim ft As New FilterArguments
        With ft
            .ClearFilterParameters()
            .Id("=") = CType(Me.OldId, Integer)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(ft)
    End Function


    ''' <summary>
    ''' Local path order: open the record, skip it if already soft-deleted, run DeleteRecordOK with
    ''' warnings ignored, delete children, run the DELETE from a key filter, then audit and
    ''' broadcast. Opening first loads this instance, so after the call it holds the deleted row's
    ''' values.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Compares against a boxed Integer 0, so an Integer key of 0 fails early with a message
        ' naming the key column.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " + Me.ClassNameAsWords + " & record where " + CustomerPlanLineIso.FieldNames.Id + " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.data_service, ISystemArguments.ClientTypeIndex.web_service
                Dim mr As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return mr

            Case Else


                Dim mr As IMethodResult
                Try
                    mr = Me.OpenRecord(value)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr
                    End If
                    ' A DeletedDate earlier than the server's current date counts as already
                    ' deleted. The method then returns Success without any DELETE, unless
                    ' EnforceDelete is set.
                    If Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    '* Check if delete ok
                    mr = Me.DeleteRecordOK(value, True)

                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr
                    End If

                    '* perform any child deletions
                    mr = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr
                    End If

                    Dim ft As New FilterArguments
                    With ft
                        .ClearFilterParameters()
                        .Id("=") = CType(value, Integer)
                    End With

                    '* Delete record
                    Using dbCmnd As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(ft)
                        ' After the statement returns without an exception, RecordIsDeleted is set
                        ' and the delete audit is written.
                        Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, dbCmnd)
                    End Using

                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()

                    '* Broadcast Event
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success) '* Delete record


                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict, such as a foreign key still
                    ' referencing the row. It gets its message from
                    ' CreateForeignKeyConstraintErrorMessage, while other exceptions are reported
                    ' with their own message.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException Then
                        If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Customer Plan Line Iso' Record: " + ex.Message, ex)
                End Try


        End Select
    End Function


    ''' <summary>
    ''' The local path has no dependent-table checks. It starts from a Failed result and returns it
    ''' only if an error or warning text is already present. With ignoreWarnings True, as
    ''' DeleteRecord passes, it returns a fresh Success; otherwise it marks mr as Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        '*
        '* Description: Can we delete this record.
        '*
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.data_service, ISystemArguments.ClientTypeIndex.web_service
                Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failed)
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mr

            Case Else
                Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failed)
                Dim sClassName As String
                '* perform Objects only checks
                sClassName = Me.ClassNameAsWords()

                '* Cannot delete this record if anything else below uses it.
                If Len(mr.ErrorMessage) > 0 Then
                    Return mr
                End If


                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                '* if we are here then the record can be deleted
                If Len(mr.WarningMessage) > 0 Then
                    Return mr
                End If

                mr.Result = IMethodResult.MethodResultStatus.Success
                Return mr
        End Select
    End Function

    ''' <summary>
    ''' The helper instance is built with system arguments only, so it does not share this object's
    ''' mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New CustomerPlanLineIso(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a fresh filter, so the only restriction is the default DeletedDate parameter its
    ''' constructor adds. Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim ft As New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(ft, False, False)
    End Function

#End Region

#Region "IsoWeek Functions"

    ''' <summary>
    ''' Returns Success; DeleteRecord calls it just before deleting the row, so child removal for
    ''' this table would go here.
    ''' </summary>
    Protected Overloads Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " + CustomerPlanLineIso.ClassNameToText, ex)
        End Try
    End Function


    ''' <summary>
    ''' A new filter carries the default DeletedDate parameter. Only when EnforceDelete is True are
    ''' the parameters cleared, so forced deletes run on the caller's conditions alone.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim ft As New FilterArguments
        If Me.EnforceDelete Then
            ft.ClearFilterParameters()
        End If
        Return ft
    End Function


    ''' <summary>
    ''' Deletes every row for one plan line, using the filter from GetDeleteFilterArguments, so
    ''' EnforceDelete decides whether the default DeletedDate parameter stays.
    ''' </summary>
    Public Function DeleteRecordsByCustomerPlanLineId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim ftDelete As FilterArguments
        ftDelete = GetDeleteFilterArguments()
        ftDelete.CustomerPlanLineId("=") = value
        Return DeleteRecordsByFilterArguments(ftDelete, bBroadCastEvents, bIgnoreWarnings)
    End Function


    ''' <summary>
    ''' Works on a separate instance: it opens the record, remembers DeletedDate less one minute,
    ''' resets DeletedDate to the empty marker, saves, and passes the remembered date to
    ''' ReActivateChildRecords. For a row deleted at 10:30, children receive 10:29. Open or save
    ''' failures throw ApplicationException. The literal is non-empty, so the early exit is never
    ''' taken.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If
        '* open the record passed
        Dim m As New CustomerPlanLineIso(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult
        mr = m.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If
        Dim originalDeletedDate As Date = m.DeletedDate.AddMinutes(-1)
        m.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        mr = m.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If
        Call ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Does nothing; ReActivateRecord calls it after the parent row has been saved.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

    ''' <summary>
    ''' Uses a new FilterArguments, so the default DeletedDate parameter applies.
    ''' </summary>
    Public Function CustomerPlanLineIsos() As System.Linq.IQueryable(Of CustomerPlanLineIso)
        Return CustomerPlanLineIsos(New CustomerPlanLineIso.FilterArguments)
    End Function

    ''' <summary>
    ''' Reads all eight columns in one query, then wraps each DataRow in its own object through
    ''' OpenRecordByDataRow on the same arguments and transaction. The list is copied to an array
    ''' and exposed as an in-memory IQueryable, so LINQ operators on it run only after all rows are
    ''' loaded.
    ''' </summary>
    Private Function CustomerPlanLineIsos(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of CustomerPlanLineIso)
        Dim ary As New List(Of CustomerPlanLineIso)
        Dim dt As DataTable
        Dim o As CustomerPlanLineIso


        '* WORKING: We now have a collection of the records we want
        '*          Now open corresponding business objects.
        Using cmnd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, "SELECT  CustomerPlanLineISOId, CustomerPlanLineId, IsoWeek, Total, Year, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerPlanLineISO]", "")
            dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmnd)
        End Using


        For Each myDR As DataRow In dt.Rows
            o = New CustomerPlanLineIso(Me.mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(myDR)
            ary.Add(o)
        Next myDR


        Return ary.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Dim ft As New FilterArguments
        Return ListAsDataTable(ft)
    End Function

    '* We can now override functions here to customise them.
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim dt As DataTable

        ' Provider clients get the provider's table. Locally only an empty OptionalStringArgument
        ' is accepted, and any other value throws SystemException. The local result has two
        ' columns, the key and the foreign key aliased [Customer Plan Line], ordered by the
        ' foreign key. The command is disposed even when the query throws.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.data_service, ISystemArguments.ClientTypeIndex.web_service
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim cmnd As System.Data.Common.DbCommand
                Dim sWhere As String
                Dim sListSql As String
                Dim OrderBy As String
                Dim GroupBy As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sListSql = CustomerPlanLineIso.LIST_SQL
                        OrderBy = CustomerPlanLineIso.LIST_SQL_ORDER_BY
                        GroupBy = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                '* Work out the where clause
                sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                '* Create the command object
                cmnd = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sListSql, sWhere, OrderBy, GroupBy)
                Try
                    dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmnd)
                Finally
                    cmnd.Dispose()
                    cmnd = Nothing
                End Try
                Return dt
        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Dim ft As New FilterArguments
        Return FetchListForComboControl(ft)
    End Function


    ''' <summary>
    ''' Joins [dbo].[CustomerPlanLine] with a LEFT OUTER JOIN, so ISO rows whose plan line is
    ''' missing still appear, with a null display value. The display column is
    ''' CustomerPlanLine.DISPLAY_FIELDNAME, and rows are sorted by it, so the combo shows plan-line
    ''' text rather than bare ids.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSelect As String
        Dim sOrderBy As String
        Dim sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""
                sSelect = "SELECT  [dbo].[CustomerPlanLineISO].CustomerPlanLineISOId As [ID], [dbo].[CustomerPlanLine]." + CustomerPlanLine.DISPLAY_FIELDNAME + " AS [Customer Plan Line] " +
                          "FROM [dbo].[CustomerPlanLineISO] " +
                          " LEFT OUTER JOIN [dbo].[CustomerPlanLine] ON [dbo].[CustomerPlanLineISO].CustomerPlanLineId = [dbo].[CustomerPlanLine].CustomerPlanLineId"
                sOrderBy = " ORDER BY dbo.CustomerPlanLine." + CustomerPlanLine.DISPLAY_FIELDNAME + " ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)

    End Function

    ''' <summary>
    ''' Starts from an empty field list that GetMappedFieldNames may replace, then checks whether
    ''' row is unique within datTable on those fields.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim UniqueFields() As String = {}
        'Add extra code here if you wish to re-define the fields to test
        UniqueFields = GetMappedFieldNames(UniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, UniqueFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBy As String = String.Empty
        Return FetchList(filterArgs, orderBy)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced so that OptionalStringArgument can be read, and only the empty
    ''' argument is supported. The aliases here are spaced display names, unlike ListAsDataTable.
    ''' orderBySql passes through unchanged and is empty from the one-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim sSelect As String
        Dim sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelect = "SELECT [dbo].[CustomerPlanLineISO].CustomerPlanLineISOId AS [ID], [dbo].[CustomerPlanLineISO].CustomerPlanLineId AS [Customer Plan Line], [dbo].[CustomerPlanLineISO].IsoWeek AS [Iso Week], [dbo].[CustomerPlanLineISO].Total AS [Total], [dbo].[CustomerPlanLineISO].Year AS [Year], [dbo].[CustomerPlanLineISO].DeletedDate AS [Deleted Date], [dbo].[CustomerPlanLineISO].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[CustomerPlanLineISO] "
                sGroupBy = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strWHERE As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sSelect, strWHERE, orderBySql, sGroupBy)
    End Function


    ''' <summary>
    ''' Locally no fetch names are defined, so every call throws SystemException naming the fetch
    ''' and the type; only provider clients get a DataSet back.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.data_service, ISystemArguments.ClientTypeIndex.web_service
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " + fetchName + " is not supported for " + Me.GetType.Name)
                End Select
        End Select
    End Function


    ''' <summary>
    ''' The local path knows no method names; it sets errmsg to say so and returns False. The
    ''' DataSet overload below works the same way.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.data_service, ISystemArguments.ClientTypeIndex.web_service
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " + methodName + " is not supported for " + Me.GetType.Name
                End Select
        End Select
        Return False
    End Function


    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.data_service, ISystemArguments.ClientTypeIndex.web_service
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " + fetchName + " is not supported for " + Me.GetType.Name
                End Select
        End Select
        Return False
    End Function


#Region "List As Objects"

    ''' <summary>
    ''' Passes Nothing as the filter, unlike the public CustomerPlanLineIsos, which passes a new
    ''' FilterArguments that carries the default DeletedDate parameter.
    ''' </summary>
    Public Function ListAsCustomerPlanLineIsos() As List(Of CustomerPlanLineIso)
        Return ListAsCustomerPlanLineIsos(Nothing)
    End Function


    ''' <summary>
    ''' Same row-to-object loop as CustomerPlanLineIsos, but returns the List itself instead of a
    ''' queryable.
    ''' </summary>
    Private Function ListAsCustomerPlanLineIsos(ByVal filterArgs As IFilterArguments) As List(Of CustomerPlanLineIso)
        Dim ary As New List(Of CustomerPlanLineIso)
        Dim dt As DataTable
        Dim o As CustomerPlanLineIso


        '* WORKING: We now have a collection of the records we want
        '*          Now open corresponding business objects.
        Using cmnd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, "SELECT  CustomerPlanLineISOId, CustomerPlanLineId, IsoWeek, Total, Year, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerPlanLineISO]", "")
            dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmnd)
        End Using


        For Each myDR As DataRow In dt.Rows
            o = New CustomerPlanLineIso(Me.mSysArgs, mDbTransaction)
            o.OpenRecordByDataRow(myDR)
            ary.Add(o)
        Next myDR


        Return ary
    End Function

#End Region

#Region "Custom List As Queryable"

    ''' <summary>
    ''' The helpers in this region set a DeletedDate &gt;= filter, add a CustomerPlanLineId = filter
    ''' where they take one, and forward to the matching queryable, table, list or combo method.
    ''' Passing today's date keeps rows whose DeletedDate is today or later.
    ''' </summary>
    Public Function CustomerPlanLineIsosByCustomerPlanLineId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of CustomerPlanLineIso)
        Dim ft As New FilterArguments
        With ft
            .DeletedDate(">=") = deletedDate
            .CustomerPlanLineId("=") = value
        End With
        Return CustomerPlanLineIsos(ft)
    End Function


    Public Function ListAsDataTableByCustomerPlanLineId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim ft As New FilterArguments
        With ft
            .DeletedDate(">=") = deletedDate
            .CustomerPlanLineId("=") = value
        End With
        Return ListAsDataTable(ft)
    End Function


    Public Function ListAsCustomerPlanLineIsosByCustomerPlanLineId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CustomerPlanLineIso)
        Dim ft As New FilterArguments
        With ft
            .DeletedDate(">=") = deletedDate
            .CustomerPlanLineId("=") = value
        End With
        Return ListAsCustomerPlanLineIsos(ft)
    End Function


    Public Function FetchListForComboControlByCustomerPlanLineId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim ft As New FilterArguments
        With ft
            .DeletedDate(">=") = deletedDate
            .CustomerPlanLineId("=") = value
        End With
        Return FetchListForComboControl(ft)
    End Function


    Public Function CustomerPlanLineIsosByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of CustomerPlanLineIso)
        Dim ft As New FilterArguments
        With ft
            .DeletedDate(">=") = value
        End With
        Return CustomerPlanLineIsos(ft)
    End Function


    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim ft As New FilterArguments
        With ft
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(ft)
    End Function


    Public Function ListAsCustomerPlanLineIsosByDeletedDate(ByVal value As Date) As List(Of CustomerPlanLineIso)
        Dim ft As New FilterArguments
        With ft
            .DeletedDate(">=") = value
        End With
        Return ListAsCustomerPlanLineIsos(ft)
    End Function


    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim ft As New FilterArguments
        With ft
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(ft)
    End Function

#End Region

#Region "Counters"


    ''' <summary>
    ''' Counts rows for one plan line with DeletedDate on or after deletedDate through the base
    ''' RecordCount; the overload below counts on the date alone.
    ''' </summary>
    Public Function RecordCountByCustomerPlanLineId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim ft As New FilterArguments
        With ft
            .DeletedDate(">=") = deletedDate
            .CustomerPlanLineId("=") = value
        End With
        Return RecordCount(ft)
    End Function


    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim ft As New FilterArguments
        With ft
            .DeletedDate(">=") = value
        End With
        Return RecordCount(ft)
    End Function

#End Region

    '* we want to implement new, same as default constructor
    Public Sub New()
        Call MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        Call MyBase.New(sysArgs)
    End Sub

    '* we want to implement New() with some extra functionality
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        Call MyBase.New(transaction)

    End Sub

    ''' <summary>
    ''' The transaction given here is the one used by this object's commands and by the helper
    ''' instances it creates, such as the CustomerPlanLine cache, the InitDataRow template and list
    ''' objects.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        '* this call is required when overriding. DO NOT Remove
        Call MyBase.New(sysArgs, transaction)

    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        '* NewCommon is called from the constructor of the BusineesObject.
        '* We need to call the overridden NewCommon first to initialise
        '* base classes.
        MyBase.NewCommon(sysArgs, transaction)

        '* We can now add additional properties of our own
        Me.ClassNameAsWords = CustomerPlanLineIso.ClassNameToText
        ' ClassNameAsWords, set just above, is the text DeleteRecord puts into its error message;
        ' UsesDeletedDate is switched on for this table's DeletedDate column.
        Me.UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' Same column list as FieldNames.OpenRecordSelect and the object-list queries; a new column
    ''' has to be added to each of them and to mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  CustomerPlanLineISOId, CustomerPlanLineId, IsoWeek, Total, Year, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerPlanLineISO]"
    End Function

    ''' <summary>
    ''' The getter converts the whole DataRow to a dictionary. The setter creates a row with NewData
    ''' if none exists, copies the dictionary in, and derives state from it. OldId becomes the
    ''' incoming key, mbIsNew is True only for key 0, and RecordIsDeleted follows DeletedDate. A
    ''' dictionary with key 5 therefore updates row 5 on the next SaveRecord.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        '* WebService API functions are easier if these functions are overridden.
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If Me.mDataRow Is Nothing Then
                Me.NewData()
            End If

            '* now realise the new record
            Call Torvovia.Core.Data.RecordDataToDataRow(value, Me.mDataRow)

            Me.OldId = Me.ID
            Me.mbIsNew = (CType(Me.mDataRow("CustomerPlanLineISOId"), Integer) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema. Integer columns default to 0, DeletedDate to the empty marker,
    ''' and ConcurTimeStamp to Nothing, while CreatedDateTime has no default. The column names match
    ''' the SQL strings and FieldNames.ToArray.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("CustomerPlanLineISOId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("CustomerPlanLineId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("IsoWeek", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("Total", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("Year", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub
#End Region


#Region "Custom functions"


    ''' <summary>
    ''' Returns every ISO row of one customer plan, joined through its plan lines. Inner joins drop
    ''' lines with no ISO rows, and no DeletedDate filter is applied. customerPlanId is an Integer
    ''' formatted into the SQL text. With no declared return type, callers receive the DataTable as
    ''' Object.
    ''' </summary>
    Function FetchListByCustomerPlanId(customerPlanId As Integer)

        Dim myCMndstr As String = String.Format("SELECT 
                        CustomerPlan.CustomerPlanId, CustomerPlanLine.CustomerPlanLineId, CustomerPlanLineISO.CustomerPlanLineISOId, CustomerPlanLineISO.IsoWeek, CustomerPlanLineISO.Total, 
                        CustomerPlanLineISO.Year

                      FROM 
                        CustomerPlan INNER JOIN
                        CustomerPlanLine ON
                            CustomerPlan.CustomerPlanId = CustomerPlanLine.CustomerPlanId INNER JOIN
                        CustomerPlanLineISO ON 
                            CustomerPlanLine.CustomerPlanLineId = CustomerPlanLineISO.CustomerPlanLineId 

                       WHERE 
                          CustomerPlan.CustomerPlanId = {0}", customerPlanId)

        Dim dt As DataTable

        Using dbCmnd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, myCMndstr)
            dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCmnd)
        End Using

        Return dt
    End Function


#End Region


    ''' <summary>
    ''' Column-name constants used as validation keys and field lists; Id and CustomerPlanLineIsoId
    ''' both name the identity column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "CustomerPlanLineISOId"
        Public Const CustomerPlanLineIsoId As String = "CustomerPlanLineISOId"
        Public Const CustomerPlanLineId As String = "CustomerPlanLineId"
        Public Const IsoWeek As String = "IsoWeek"
        Public Const Total As String = "Total"
        Public Const Year As String = "Year"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  CustomerPlanLineISOId, CustomerPlanLineId, IsoWeek, Total, Year, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomerPlanLineISO]"

        ''' <summary>
        ''' Order matches the columns added in mDataTableInit; GetFieldNames and InitDataRow both
        ''' use this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"CustomerPlanLineISOId", _
                                 "CustomerPlanLineId", _
                                 CustomerPlanLineIso.FieldNames.IsoWeek, _
                                 CustomerPlanLineIso.FieldNames.Total, _
                                 CustomerPlanLineIso.FieldNames.Year, _
                                 CustomerPlanLineIso.FieldNames.DeletedDate, _
                                 CustomerPlanLineIso.FieldNames.CreatedDateTime, _
                                 CustomerPlanLineIso.FieldNames.ConcurTimeStamp}
        End Function
    End Class


    ''' <summary>
    ''' Each property stores a filter under this table's name and a column, with the operator from
    ''' its optional argument, "=" by default. The getter returns the stored value, with 0,
    ''' DateTime.MinValue or Nothing passed as the fallback.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomerPlanLineIso.TABLE_NAME, "CustomerPlanLineISOId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerPlanLineIso.TABLE_NAME, "CustomerPlanLineISOId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property CustomerPlanLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomerPlanLineIso.TABLE_NAME, CustomerPlanLineIso.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerPlanLineIso.TABLE_NAME, CustomerPlanLineIso.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property IsoWeek(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomerPlanLineIso.TABLE_NAME, "IsoWeek", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerPlanLineIso.TABLE_NAME, "IsoWeek", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property Total(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomerPlanLineIso.TABLE_NAME, "Total", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerPlanLineIso.TABLE_NAME, "Total", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property Year(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CustomerPlanLineIso.TABLE_NAME, "Year", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CustomerPlanLineIso.TABLE_NAME, "Year", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(CustomerPlanLineIso.TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(CustomerPlanLineIso.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on DeletedDate through SetDateRange instead of a single comparison;
        ''' CreatedDateTimeRangeSet does the same for CreatedDateTime.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(CustomerPlanLineIso.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(CustomerPlanLineIso.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(CustomerPlanLineIso.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(CustomerPlanLineIso.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(CustomerPlanLineIso.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(CustomerPlanLineIso.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every new filter starts with the base class's default DeletedDate parameter, which is
        ''' why methods that want only their own conditions call ClearFilterParameters first.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub


    End Class

End Class
