Imports System.Reflection
Imports System.Text
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data


<DataContract()> _
Partial Public Class DeliveryFormat
    Inherits BaseBusinessClass
#Region "Class Constants"
    Public Const ClassNameToText As String = "Delivery Format"
    Public Const TABLE_NAME As String = "[Core].[DeliveryFormat]"
    Public Const DISPLAY_FIELDNAME As String = "DeliveryFormatDescription"
    Private Const LIST_SQL As String = "SELECT DeliveryFormatId, DeliveryFormatCode AS [Delivery Format Code], DeliveryFormatDescription AS [Delivery Format Description] FROM [Core].[DeliveryFormat]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DeliveryFormatDescription"
#End Region


#Region "Class Specific Code"


    ''' <summary>
    ''' Returns a new instance of the related FilterArguments class (see the FilterArguments Class)
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New FilterArguments

    End Function

    ''' <summary>
    ''' Returns a field name for the specified property in this instance of the DeliveryFormat class
    ''' Used for filtering/sorting purposes when the field name in the database has a different name
    ''' Throws a NotSupportedException error if asked for a property which is not supported
    ''' </summary>
    ''' <param name="m">The member of the property</param>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

        Dim fieldName As String

        ' Only ID maps to a different column name. The description is matched through
        ' DISPLAY_FIELDNAME, so it resolves only while that constant equals the property name.
        Select Case m.Name
            Case "ID"
                fieldName = "DeliveryFormatId"
            Case "DeliveryFormatCode"
                fieldName = "DeliveryFormatCode"
            Case DISPLAY_FIELDNAME
                fieldName = DISPLAY_FIELDNAME
            Case "DeletedDate"
                fieldName = "DeletedDate"
            Case "CreatedDateTime"
                fieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                fieldName = "ConcurTimeStamp"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return fieldName

    End Function

    ''' <summary>
    ''' Returns the generic UI enabled property for an DeliveryFormat instance
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    Public Overrides Function ToString() As String

        Return UniqueDescription

    End Function

#End Region

#Region "Database Field Mappings"

#End Region

#Region "Interface Members"

    ''' <summary>
    ''' Returns a unique string description to identify this object instance for a User.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder

            ' The builder is always empty at this point, so no separator is added and the
            ' result is the code alone.
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(DeliveryFormatCode)

            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Returns the text representing the member or field in this class, that can be used to find any specified value.
    ''' Can return String.Empty, or the same as PrimaryKeyFieldName if nothing more meaningful is available
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "DeliveryFormatCode"
        End Get
    End Property

    ''' <summary>
    ''' Returns the fieldname in the database of the ID used as primary key
    ''' For example as returned by property PrimaryKeyFieldName
    ''' </summary>
    ''' <remarks>Used for an existing database table field name.  May not necessarily match with any property names exposed on data classes</remarks>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "DeliveryFormatId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "DeliveryFormatId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property


    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns True if the object has been updated since the data was loaded into it
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "Persisted Properties"

    ''' <summary>
    ''' Returns or sets the value held by the Id field
    ''' </summary>
    ''' <remarks></remarks>

    Public Overrides Property ID As Object

        Get
            ' An unsaved or cleared Id reads as 0. Callers such as CInt(ID) and the "new" test
            ' rely on this.
            If IsDBNull(mDataRow("DeliveryFormatId")) Then
                Return 0
            Else
                Return mDataRow("DeliveryFormatId")
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter reads back as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("DeliveryFormatId") = DBNull.Value
            Else
                mDataRow("DeliveryFormatId") = value
            End If
        End Set

    End Property


    '''<summary>
    ''' Returns or sets the value held by the DeliveryFormatCode field
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayName("Code"),
    StringLength(10),
    Required(ErrorMessage:="Code is required")>
    Public Property DeliveryFormatCode As String

        Get
            Return CStr(mDataRow("DeliveryFormatCode"))
        End Get
        Set(value As String)
            ' Trim turns Nothing into an empty string. A null code therefore reaches
            ' ValidateRecord as empty and is reported as missing.
            mDataRow("DeliveryFormatCode") = Trim(value)
        End Set

    End Property

    '''<summary>
    ''' Returns or sets the value held by the DeliveryFormatDescription field
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayName("Description"),
    StringLength(50),
    Required(ErrorMessage:="Description is required")>
    Public Property DeliveryFormatDescription As String

        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As String)
            ' As with the code, Nothing becomes an empty string, so ValidateRecord reports the
            ' description as missing.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set

    End Property

    '''<summary>
    ''' Returns or sets the value held by the DeletedDate field
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayName("Deleted Date"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime

        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(value As DateTime)

            ' A DateTime has no null, so Nothing arrives as DateTime.MinValue. It is stored as
            ' EmptyDateValue, the value that means "not deleted".
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If

            'set RecordIsDeleted property
            If value = Torvovia.Interfaces.Constants.EmptyDateValue Then
                RecordIsDeleted = False
            Else
                RecordIsDeleted = True
            End If

            mDataRow("DeletedDate") = value


        End Set

    End Property

    '''<summary>
    ''' Returns the value held by the CreatedDateTime field
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayName("Created Date Time"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime

        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                ' A missing value is returned as DateTime.MinValue.
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get

    End Property

    '''<summary>
    ''' Returns or sets the value held by the ConcurTimeStamp field
    ''' </summary>
    ''' <remarks></remarks>
    <DisplayName("Concur Time Stamp"), _
    UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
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


#Region "Constructors"

#End Region

#Region "Instance Methods"

    Public ReadOnly Property OutputSubscriptions As List(Of OutputSubscription)
        Get
            Dim result As New OutputSubscription(mSysArgs, mDbTransaction)

            ' CInt(ID) is 0 for an unsaved record. A new query runs on every access.
            Return result.ListAsOutputSubscriptionsByDeliveryFormatId(CInt(ID), DateTime.Now)

        End Get


    End Property


    Public Overrides Sub AddNew()

        'set mbIsNew flag 
        mbIsNew = True
        ' OldId 0 marks that no stored row backs this object yet.
        OldId = 0

        'assume record is NOT deleted
        RecordIsDeleted = False

        'create an empty datarow
        mDataRow = CreateDataRow()

        'set defaults
        mDataRow("CreatedDateTime") = DateTime.Now
        ' Written straight to the row, bypassing the DeletedDate setter. That is why
        ' RecordIsDeleted is set explicitly above.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub


    Public Overrides Sub Clone()

        ' Resetting the Id and OldId makes the next save an INSERT of a copy. The stamp left
        ' in the row is not sent, because the insert's stamp parameter is output only.
        mbIsNew = True
        OldId = 0
        mDataRow("DeliveryFormatId") = 0

    End Sub


    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Returns True if a record exists with the primary key Id = value
    ''' </summary>
    ''' <param name="Value">Value of Id to look for</param>
    ''' <remarks>No concurrency checking is carried out</remarks>
    Public Overloads Overrides Function RecordExists(ByVal Value As Object) As Boolean

        ' Only DBNull is treated as "no Id". Other values go through CInt and throw if they
        ' are not numeric.
        If IsDBNull(Value) Then
            Return False
        Else
            Dim filterArgs As DeliveryFormat.FilterArguments = New DeliveryFormat.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(Value)
            End With
            Return RecordExists(filterArgs)
        End If

    End Function


    ''' <summary>
    ''' Configures and initializes a new DataRow object for this class.
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Create a temp record to retrieve a list of fieldnames to include in dataRow
        Dim tempRecord As DeliveryFormat = New DeliveryFormat(mSysArgs, mDbTransaction)
        ' The temporary record's table supplies a row with this class's columns and their
        ' defaults.
        Dim tempDataRow As DataRow = tempRecord.mDataTable.NewRow

        MyBase.InitDataRow(dataRow, tempDataRow, DeliveryFormat.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Returns the numeric Id associated with the specified text code for an record in this Class.
    ''' Returns zero if no matching record exists. 
    ''' </summary>
    ''' <param name="value">The text code for which the associated Id is required</param>
    ''' <remarks>Class objects must implement this method (for example by calling the generic GetIdByCode method in the base class</remarks>
    Public Function GetIdByCode(value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    ''' <summary>
    ''' Returns a list of field names for the relevant class, as defined by the FieldNames.ToArray() function
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()

        Return DeliveryFormat.FieldNames.ToArray

    End Function


    ''' <summary>
    ''' Open the record whose id is specified by Value.
    ''' Returns a MethodResult Object
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        ' CInt turns Nothing into 0, so a missing Id is rejected here. A non-numeric value
        ' throws InvalidCastException.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationFailed, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New DeliveryFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Opens a record based on values specified in the FilterArguments
    ''' </summary>
    ''' <param name="filterArgs"></param>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function


    ''' <summary>
    ''' Opens record based on passed DeliveryFormatCode.  If not exists, raises an error.
    ''' </summary>
    ''' <param name="deliveryFormatCode"></param>
    ''' <remarks></remarks>
    Public Function OpenRecordByDeliveryFormatCode(deliveryFormatCode As String) As IMethodResult

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DeliveryFormatCode("=") = deliveryFormatCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function


    ''' <summary>
    ''' Returns true if Record Exists for passed DeliveryFormatCode.
    ''' </summary>
    ''' <param name="deliveryFormatCode"></param>
    ''' <remarks></remarks>
    Public Function RecordExistsForDeliveryFormatCode(deliveryFormatCode As String) As Boolean


        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DeliveryFormatCode("=") = deliveryFormatCode
        End With

        Return RecordExists(filterArgs)

    End Function


    ''' <summary>
    ''' Creates or updates a record, depending on the state of mbIsNew.
    ''' </summary>
    ''' <remarks>Implemented in inheriting classes to apply Class-specific validation before calling this method</remarks>
    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' Creates or updates a record, depending on the state of mbIsNew.
    ''' </summary>
    ''' <remarks>Implemented in inheriting classes to apply Class-specific validation before calling this method</remarks>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult
        Dim eventAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            eventAction = IObjectEvents.zalbeRexAction.CreateAction
        Else
            eventAction = IObjectEvents.zalbeRexAction.SaveAction
        End If

        Select Case mSysArgs.ClientType

            ' Remote clients hand the save to DalvaVanProvider. Any failure is reported as
            ' DataProviderIsNotRadHost, with the provider's text in ErrorMessage.
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Wpf

                Dim rMethodResult As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, rMethodResult.ErrorMessage) Then
                    ' Events are broadcast only after the provider reports success.
                    If broadCastEvents Then Broadcast(eventAction, ID)
                    rMethodResult.Result = IMethodResult.MethodResultStatus.DatabaseSuccess
                Else
                    rMethodResult.Result = IMethodResult.MethodResultStatus.DataProviderIsNotRadHost
                End If
                Return rMethodResult

            Case Else
                ' Cleared first, so ReOpenRequired is True only when this call hit a
                ' concurrency miss.
                ReOpenRequired = False

                Dim errs As List(Of IValidateRecordResult) = ValidateRecord()

                ' Database checks add to the same list and run even when field validation has
                ' already failed, so all errors are returned together.
                ValidateRecordUsingDatabase(errs)

                If errs.Count > 0 Then
                    Return New MethodResult(errs)
                End If

                ' An unchanged record returns success without SQL, audit or broadcast.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseSuccess)
                End If

                Try
                    Dim dbc As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero rows affected means the UPDATE's WHERE found no row with both this
                    ' Id and the stamp loaded with it, because another save changed the stamp
                    ' or the row is gone. ReOpenRequired tells the caller to reload before
                    ' trying again.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbc) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    ' Only inserts take the new key. It comes from the ReturnId output that
                    ' the INSERT batch fills from SCOPE_IDENTITY().
                    If mbIsNew Then mDataRow("DeliveryFormatId") = CInt(mDb.GetParameterValue(dbc, "ReturnId"))
                    ' The literal is never empty, so this always runs. The stamp returned by
                    ' the INSERT or UPDATE replaces the one in the row, and the next save must
                    ' send this value to match.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbc, "ConcurTimeStamp")
                    SaveRecordAudit(eventAction)
                    ' AcceptChanges runs after the audit, so SaveRecordAudit still sees the
                    ' row with its pending changes.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Broadcast(eventAction, ID)

                    ' OldId must follow the saved ID. The next UPDATE and the stamp check both
                    ' look the row up by OldId, and after an insert it is still 0 until this
                    ' line.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.DatabaseSuccess

                Catch ex As Exception
                    ' On an exception mbIsNew and OldId keep their values, so a retry repeats
                    ' the same kind of save.
                    result = New MethodResult("Error Saving Delivery Format", ex)
                End Try
                Return result
        End Select

    End Function

    ''' <summary>
    ''' Implements SaveCheckedListData for this Class
    ''' </summary>
    ''' <param name="datObject">The data object holding the associated Parent object</param>
    ''' <param name="parentObjectTypeName">The Parent Object Type Name</param>
    ''' <param name="parentId">The parent's Id</param>
    ''' <param name="checkedValues">An array of the checked values to be added, if not already present (when checked)</param>
    ''' <param name="unCheckedValues">An array of the unchecked values to be removed, if present (when checked)</param>
    ''' <param name="optionalArgument">An optional argument</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        ' Always throws, whatever the arguments.
        Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property


    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, bIsInsert As Boolean) As DbCommand

        Dim cmd As DbCommand = Nothing
        Dim sql As New StringBuilder


        ' save the record, specifying MyDb to save to the same database as the one used to retrieve the data
        If mbIsNew Then
            ' The command is chosen from mbIsNew, while the parameter directions come from
            ' bIsInsert. SaveRecord passes mbIsNew for both, and they must agree so that an
            ' INSERT is never paired with an input stamp or an UPDATE with an output-only one.
            cmd = CreateInsertDbCommand(MyDb)
        Else
            cmd = CreateUpdateDbCommand(MyDb)
        End If

        SaveRecordDbCommandCreateAddParameters(MyDb, cmd, bIsInsert)

        Return cmd

    End Function


    Protected Overrides Function CreateInsertDbCommand(MyDb As Database) As DbCommand

        Dim sql As New StringBuilder

        sql.Append("INSERT INTO [Core].[DeliveryFormat](")
        sql.Append("DeliveryFormatCode")
        sql.Append(", DeliveryFormatDescription")
        sql.Append(", DeletedDate")

        sql.Append(") VALUES(")
        sql.Append(" @DeliveryFormatCode")
        sql.Append(", @DeliveryFormatDescription")
        sql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY() returns only the identity made in this batch's scope, not one made
        ' by a trigger. The same statement reads back the stamp of the new row so the object
        ' can be updated again without reloading.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[DeliveryFormat] WHERE DeliveryFormatId= SCOPE_IDENTITY()")

        Dim cmd As DbCommand = MyDb.GetSqlStringCommand(sql.ToString())
        sql = Nothing

        Return cmd

    End Function


    Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As DbCommand

        Dim sql As New StringBuilder
        sql.Append("UPDATE [Core].[DeliveryFormat] SET ")
        sql.Append(SaveRecordUpdateSQLGet())

        ' The stamp in the WHERE clause is the optimistic-concurrency guard. A stale stamp
        ' updates nothing, and the zero row count is reported as ConcurrencyError.
        sql.Append(" WHERE DeliveryFormatId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads the stamp SQL Server produced for this update back into @ConcurTimeStamp, so
        ' the next save on this object matches the row as it now stands.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[DeliveryFormat] WHERE DeliveryFormatId=@WhereId")

        Dim cmd As DbCommand = MyDb.GetSqlStringCommand(sql.ToString())
        ' WhereId is OldId, not ID, so the update targets the row as it was loaded or last
        ' saved, even if the ID in the row has since been set to something else.
        MyDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)

        sql = Nothing

        Return cmd

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, MyDbCommand As DbCommand, bIsInsert As Boolean)

        MyDb.AddInParameter(MyDbCommand, "DeliveryFormatCode", DbType.String, DeliveryFormatCode)
        ' The parameter name comes from DISPLAY_FIELDNAME. It must match the
        ' @DeliveryFormatDescription name in the INSERT text and the names used by
        ' SaveRecordUpdateSQLGet.
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, DeliveryFormatDescription)

        MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)


        ' The stamp parameter is added as a SqlParameter, so the command must be a SqlCommand.
        ' With any other provider this cast throws.
        Dim UpdateTimeParam As SqlParameter = CType(MyDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' An insert has no stamp to check, so the parameter is output only. An update sends
        ' the loaded stamp for the WHERE clause and receives the new one in the same
        ' parameter.
        If bIsInsert Then
            UpdateTimeParam.Direction = ParameterDirection.Output
        Else
            UpdateTimeParam.Direction = ParameterDirection.InputOutput
            UpdateTimeParam.Value = ConcurTimeStamp
        End If

        ' Both the INSERT and the UPDATE batches assign @ReturnId, so the parameter is added
        ' for either command.
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", System.Data.DbType.Int32, 4)

    End Sub


    ''' <summary>
    ''' Method to check if the record is valid for saving.
    ''' Returns a list of ValidateRecordResult objects detailing why the record is invalid; the list is empty if the record is valid.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim result As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(DeliveryFormatCode) Then
            result.Add(New ValidateRecordResult("DeliveryFormatCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(DeliveryFormatDescription) Then
            result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return result

    End Function

    ''' <summary>
    ''' Method to carry out any database specific validations before a record is written to the database
    ''' </summary> 
    ''' <param name="errors">List of errors; any errors found should be added to this list</param>
    ''' <remarks>Any code should simply add any errors to the error collection and NOT set the static.
    ''' This is because this method may itself be called by another class's version of this method
    ''' </remarks> 
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .DeliveryFormatCode("=") = DeliveryFormatCode
            ' Excludes the record itself, so re-saving an unchanged code is not reported as a
            ' duplicate. A new record has ID 0, so it is compared against every record the
            ' filter returns.
            .Id("<>") = CInt(ID)
        End With

        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult("DeliveryFormatCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' Stamp mismatches are reported as a validation error before any SQL runs. The
        ' UPDATE's own stamp condition still catches a change made between this check and the
        ' write.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If


    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' The literal is never empty, so this early return never runs and the stamp is always
        ' checked.
        If "ConcurTimeStamp".Length = 0 Then
            'concur time stamp not supported
            Return True
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Looks up the stamp by OldId, the Id the object was loaded or last saved with,
            ' matching the WHERE used by the UPDATE.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)

    End Function


    ''' <summary>
    ''' Deletes the record with a primary id value (or key value) of "value".  If no record exists, a
    ''' MethodResult object is returned with a error status, 
    ''' </summary>
    ''' <param name="value">The ID of the record to be deleted</param>
    ''' <param name="ignoreWarnings">If true, ignores Warning types when deleting.  If False, will stop the Delete process at the point where a Warning is encountered</param>
    ''' <param name="broadCastEvents"></param>
    ''' <returns></returns>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Dim zalbeRexAction As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.DeleteAction

        ' Equals(0) matches only a boxed Integer 0. A zero of another numeric type, or the
        ' string "0", passes this check.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ValidationFailed, "Unable to delete " & ClassNameAsWords & " & record where DeliveryFormatId has not been specified.")
        End If

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Wpf

                Dim rMethodResult As IMethodResult = New MethodResult
                ' Remote deletes pass EnforceDelete, so the provider applies the same override
                ' as the local path.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rMethodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction, value)
                    rMethodResult.Result = IMethodResult.MethodResultStatus.DatabaseSuccess
                Else
                    rMethodResult.Result = IMethodResult.MethodResultStatus.DataProviderIsNotRadHost
                End If
                Return rMethodResult

            Case Else
                Try
                    ' OpenRecord loads the record into this instance, replacing whatever row
                    ' it held before.
                    Dim mr As IMethodResult = OpenRecord(value)

                    ' Returns success with no further work when DeletedDate is earlier than
                    ' the server date and EnforceDelete is False. This test runs only after
                    ' OpenRecord succeeded.
                    If mr.Result = IMethodResult.MethodResultStatus.DatabaseSuccess AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseSuccess)
                    End If

                    If mr.Result <> IMethodResult.MethodResultStatus.DatabaseSuccess Then Return mr

                    ' Passes True for ignoreWarnings, so only errors stop the delete at this
                    ' point. The caller's ignoreWarnings is passed on to DeleteChildren.
                    mr = DeleteRecordOK(value, True) 'always check Warnings
                    If mr.Result <> IMethodResult.MethodResultStatus.DatabaseSuccess Then Return mr

                    'check for, and delete, child tables
                    mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mr.Result <> IMethodResult.MethodResultStatus.DatabaseSuccess Then Return mr

                    Dim filterArgs As New FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    Using dbc As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbc)
                    End Using

                    'Set Static dll properties
                    RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(zalbeRexAction, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseSuccess)

                Catch ce As Exception
                    If (TypeOf ce Is SqlException AndAlso CType(ce, SqlException).Number = 547) Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ce.Message), ce)
                    End If
                    Return New MethodResult("Error Deleting 'Delivery Format' Record: " & ce.Message, ce)
                End Try
        End Select

    End Function


    ''' <summary>
    ''' Returns True if the record may be deleted, with a message if it may not be.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.ValidationFailed)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Wpf

                ' The provider fills ErrorMessage and WarningMessage itself.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.DatabaseSuccess
                Else
                    result.Result = IMethodResult.MethodResultStatus.ValidationFailed
                End If
                Return result

            Case Else


                ' check that this record can be deleted.  Check for and delete any related child tables first.
                ' Any checks must add to the ErrorMessage and WarningMessage of the MethodResult object
                ' Test and add other relevant fields below as required

                Dim rowCount As Integer = 0
                Dim thisObjectName As String = ClassNameAsWords
                Dim objectsName As String

                '
                'OUTPUT SUBSCRIPTIONS
                '
                Dim os As New OutputSubscription(mSysArgs, mDbTransaction)
                ' Any subscription counted here blocks deletion as an error, so ignoreWarnings
                ' cannot override it.
                rowCount = os.RecordCountByDeliveryFormatId(CInt(value), DateTime.Now)

                If rowCount > 0 Then
                    objectsName = os.ClassNameAsWords
                    ' Messages are appended with a line break, so further checks added here
                    ' add their own lines to the same message.
                    result.ErrorMessage &= thisObjectName & " is currently assigned to " & rowCount & " " & objectsName & " record(s), cannot delete" & vbCrLf
                End If


                ' Errors are tested before ignoreWarnings, so an error always stops the
                ' delete.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseSuccess)
                End If

                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.DatabaseSuccess

                Return result


        End Select

    End Function


    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New DeliveryFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        ' A new FilterArguments already holds the default DeletedDate parameter, so the delete
        ' is limited by that parameter too.
        Dim filterArgs As New DeliveryFormat.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' Delete any related records for the specified value.  By default simply returns a MethodResult
    ''' with Success set to True (i.e. does not have to be implemented in the data class).
    ''' </summary>
    ''' <param name="value">Value to identify the related child records to be deleted</param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try
            ' There are no child tables, so this always succeeds.
            Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseSuccess)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Delivery Format", ex)
        End Try

    End Function

    Public Overrides Sub ReActivateRecord(value As Object)

        ' The literal is never empty, so this never exits.
        If "DeletedDate".Length = 0 Then Exit Sub

        ' Get Delivery Format for value
        Dim mc As New Torvovia.Core.DeliveryFormat(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = mc.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.DatabaseSuccess Then Throw New ApplicationException(mr.ErrorMessage)
        mc.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' The save goes through the normal validation, so a duplicate code or a stale stamp
        ' stops reactivation with an ApplicationException.
        mr = mc.SaveRecord()

        If mr.Result <> IMethodResult.MethodResultStatus.DatabaseSuccess Then Throw New ApplicationException(mr.ErrorMessage)
        ' Child records are reactivated only after the parent has been saved.
        ReActivateChildRecords(value)


    End Sub


#End Region

#Region "Lists"

    ''' <summary>
    '''  Returns an IQueryable of all Delivery Format objects
    ''' </summary>
    ''' <remarks></remarks>
    Public Function DeliveryFormats() As IQueryable(Of DeliveryFormat)

        Return DeliveryFormats(New DeliveryFormat.FilterArguments)

    End Function

    ''' <summary>
    '''  Returns an IQueryable of all Delivery Format objects
    ''' </summary>
    ''' <remarks></remarks>
    Private Function DeliveryFormats(filterArgs As IFilterArguments) As IQueryable(Of DeliveryFormat)

        Dim result As Generic.List(Of DeliveryFormat) = New Generic.List(Of DeliveryFormat)


        Try

            Dim dat As DataTable
            Dim recenv As DeliveryFormat
            ' The column list matches GetOpenRecordSelect and FieldNames.ToArray. Keep the
            ' three in step.
            Dim sql1 As String = "SELECT  DeliveryFormatId, DeliveryFormatCode, DeliveryFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[DeliveryFormat]"
            Dim sql2 As String = ""

            Using dbc As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql1, sql2)
                dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbc)
            End Using

            For Each r As DataRow In dat.Rows
                recenv = New DeliveryFormat(mSysArgs, mDbTransaction)
                recenv.OpenRecordByDataRow(r)
                result.Add(recenv)
            Next
            ' The list is already filled, so LINQ applied to this IQueryable runs in memory,
            ' not in SQL.
            Return result.ToArray.AsQueryable

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Returns a datatable containing all Delivery Format records
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New DeliveryFormat.FilterArguments)

    End Function

    ''' <summary>
    ''' Returns a datatable containing all Delivery Format records
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Wpf

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                'These fields will be used by default if no optional argument (i.e. "") is specified
                Dim sql1, sql2, sql3, sql4 As String
                ' Only the empty argument is supported. Any other value throws.
                Select Case filterArgs.OptionalStringArgument

                    Case ""
                        sql1 = LIST_SQL
                        sql2 = LIST_SQL_ORDER_BY
                        sql3 = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                sql4 = Data.CreateWhereFromArrayList(filterArgs)

                Dim result As DataTable
                Using dbc As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql1, sql4, sql2, sql3)
                    result = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbc)
                End Using

                Return result

        End Select

    End Function

    ''' <summary>
    ''' Returns a dataset of Ids and Names based on the passed FilterArguments
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New DeliveryFormat.FilterArguments)

    End Function
    ''' <summary>
    ''' Returns a dataset of Ids and Names based on the passed FilterArguments
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim sql0 As String = ""

        Dim sql2, sql3 As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                sql2 = ""
                sql3 = ""
                sql0 = "SELECT  [Core].[DeliveryFormat].DeliveryFormatId As [ID], [Core].[DeliveryFormat].DeliveryFormatCode AS [Code] FROM [Core].[DeliveryFormat]"
                sql3 = " ORDER BY .[Core].[DeliveryFormat].DeliveryFormatCode ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sql1 As String = Data.CreateWhereFromArrayList(filterArgs)

        ' The argument order is select, where, order by, then the extra clause.
        Return FetchListForComboControl(filterArgs, sql0, sql1, sql3, sql2)

    End Function

    ''' <summary>
    ''' Used to determine if the values in the Row (of a DataTable containing a List) passed 
    ''' are unique in the RowColCollection passed
    ''' </summary>
    ''' <param name="datTable">Datatable passed</param>
    ''' <param name="row">Row of values to test</param>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        ' Uniqueness is judged on the code alone, after mapping to the table's field names.
        Dim fieldNames As String() = {"DeliveryFormatCode"}

        ' Get Mapped fieldnames
        fieldNames = GetMappedFieldNames(fieldNames)


        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)

    End Function


    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        Dim orderBySQL As String = ""
        Return FetchList(filterArgs, orderBySQL)

    End Function


    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object

        ' A null filter is replaced by one that carries the default DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New DeliveryFormat.FilterArguments

        'filterArgs is a collection of arguments specifying the records to be returned 
        'sql1 is the start of the SQL string for retrieving each record
        'sql2 is any relationship definitions that need to be added to the end of the start of the SQL string; 
        'sql4 will hold the "WHERE....." clause conditions.



        Dim sql1, sql2, sql4 As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                sql1 = "SELECT [Core].[DeliveryFormat].DeliveryFormatId AS [ID], [Core].[DeliveryFormat].DeliveryFormatCode AS [Code], [Core].[DeliveryFormat].DeliveryFormatDescription AS [Description], [Core].[DeliveryFormat].DeletedDate AS [Deleted Date], [Core].[DeliveryFormat].ConcurTimeStamp AS [Concur Time Stamp] FROM [Core].[DeliveryFormat] "
                sql2 = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sql4 = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sql1, sql4, orderBySQL, sql2)

    End Function


#End Region

#Region "Datasets, datatables and Constructors for Multi record retrieval "

    ''' <summary>
    ''' Returns a dataset of records depending on Fetch Name and Filter arguements passed
    ''' </summary>
    ''' <param name="fetchName">Name of the required Fetch</param>
    ''' <param name="filterArgs">FilterArgument properties specifying the records to be returned</param>
    ''' <remarks></remarks>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet


        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Wpf
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        ' On the server every fetchName throws. Only remote clients reach the
                        ' provider.
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select


    End Function


    ''' <summary>
    ''' Used to run a Database Update or Delete Based on Filter arguements passed.  Unlike the other method for this function, this on creates
    ''' it's dataset within the database code and so passes very little information to the server.  Care should be taken to define sql injection 
    ''' Proof criteria
    ''' </summary>
    ''' <param name="methodName">Name of routine in the custom database layer to call</param>
    ''' <param name="szData">criteria passed as a string.  Custom code should be written by the developper to fully define sql injection proofness</param>
    ''' <param name="errmsg">Error message received from the database, blank if no error</param>
    ''' <returns>0K if the operation was successful otherwise False</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Wpf
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        ' Every methodName fails here, with the reason in errmsg.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Used to run a Database Update or Delete Based on Filter arguements passed.  the Dataset specifies the values to save / Update.  This is sql Injection proof. 
    ''' </summary>
    ''' <param name="fetchName">Name of routine in the custom database layer to call</param>
    ''' <param name="dsData">DataSet holding the information to be saved</param>
    ''' <param name="errmsg">Error message received from the database, blank if no error</param>
    ''' <returns>0K if the operation was successful otherwise False</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.Wpf
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Returns a list of objects depending on the criteria specified (as FilterArgument parameters)
    ''' </summary>
    Public Function ListAsDeliveryFormats() As List(Of DeliveryFormat)

        Return ListAsDeliveryFormats(New FilterArguments)

    End Function

    ''' <summary>
    ''' Returns a list of objects depending on the criteria specified (as FilterArgument parameters)
    ''' </summary>
    Private Function ListAsDeliveryFormats(filterArgs As IFilterArguments) As List(Of DeliveryFormat)

        Dim result As Generic.List(Of DeliveryFormat) = New Generic.List(Of DeliveryFormat)


        Try

            Dim dat As DataTable
            Dim recenv As DeliveryFormat
            ' Same column list as DeliveryFormats and GetOpenRecordSelect.
            Dim sql1 As String = "SELECT  DeliveryFormatId, DeliveryFormatCode, DeliveryFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[DeliveryFormat]"
            Dim sql2 As String = ""

            Using dbc As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql1, sql2)
                dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbc)
            End Using

            For Each r As DataRow In dat.Rows
                recenv = New DeliveryFormat(mSysArgs, mDbTransaction)
                recenv.OpenRecordByDataRow(r)
                result.Add(recenv)
            Next
            Return result

        Catch ex As Exception
            Throw ex
        End Try

    End Function


#End Region


#Region "SearchBy Methods"


    ''' <summary>
    ''' Returns an IQueryable of all records which match the DeletedDate value
    ''' </summary>
    ''' <param name="Value">The DeletedDate to search on</param>
    ''' <remarks></remarks>
    Public Function DeliveryFormatsByDeletedDate(Value As DateTime) As IQueryable(Of DeliveryFormat)

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Selects records with DeletedDate on or after Value, not only those equal to it.
            ' ClearFilterParameters is not called here.
            .DeletedDate(">=") = Value
        End With

        Return DeliveryFormats(filterArgs)

    End Function

    ''' <summary>
    ''' Returns a datatable containing all records which match the DeletedDate value
    ''' </summary>
    ''' <param name="value">The DeletedDate to search on</param>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' On or after value, as in DeliveryFormatsByDeletedDate.
            .DeletedDate(">=") = value
        End With

        Return ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' Returns a collection of all Delivery Format objects matching the field DeletedDate with value DeletedDate
    ''' </summary>
    ''' <param name="value">The DeletedDate search value</param>
    ''' <remarks>Data is returned in a database specific order.</remarks>
    Public Function ListAsDeliveryFormatsByDeletedDate(value As DateTime) As List(Of DeliveryFormat)

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' On or after value, as in DeliveryFormatsByDeletedDate.
            .DeletedDate(">=") = value
        End With

        Return ListAsDeliveryFormats(filterArgs)

    End Function

    ''' <summary>
    '''  Returns a condensed list of ID, and Text, depending on criteria arguments
    ''' </summary>
    ''' <param name="value">The DeletedDate value to be searched on.</param>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' On or after value, as in DeliveryFormatsByDeletedDate.
            .DeletedDate(">=") = value
        End With

        Return FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    '''  Counts and returns the number of records which match the passed DeletedDate
    ''' </summary>
    ''' <param name="value">The DeletedDate to search on</param>
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer

        Dim filterArgs As New FilterArguments
        With filterArgs
            ' On or after value, as in DeliveryFormatsByDeletedDate.
            .DeletedDate(">=") = value
        End With

        Return RecordCount(filterArgs)

    End Function


#End Region

#Region "Public Class Constructors"

    Public Sub New()

    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)

        NewCommon(sysArgs, Nothing)

    End Sub

    ''' <summary>
    ''' Only the base constructor runs, so ClassNameAsWords and UsesDeletedDate are not set by
    ''' NewCommon.
    ''' </summary>
    Public Sub New(transaction As DbTransaction)

        MyBase.New(transaction)

    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)

        NewCommon(sysArgs, transaction)

    End Sub

    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True ' True for most classes, but otherwise if false you must comment out the Delete functions

    End Sub

#End Region

#Region "Database Layer Methods"

    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  DeliveryFormatId, DeliveryFormatCode, DeliveryFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [Core].[DeliveryFormat]"
    End Function

    Public Overrides Property RecordData As Generic.Dictionary(Of Object, Object)
        Get

            Return Data.DataRowToRecordData(mDataRow)

        End Get
        Set(value As Generic.Dictionary(Of Object, Object))

            ' Creates a row first when none exists, so the values have a row to go into.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)

            ' Set 'extra' properties on the object
            OldId = ID
            ' An Id of 0 is the "not yet saved" marker. It is the column default and the value
            ' Clone writes.
            mbIsNew = CInt(mDataRow("DeliveryFormatId")) = 0
            ' RecordDataToDataRow writes DeletedDate straight into the row and bypasses the
            ' DeletedDate setter, so RecordIsDeleted is derived again here.
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue

        End Set
    End Property


#End Region

#Region "Classes"

    ''' <summary>
    '''  Handles datatable access associated with this object
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()

        'Definition for Delivery Format object
        mDataTable = New DataTable()
        With mDataTable
            'Delivery Format object fields
            Dim column As DataColumn = New DataColumn("DeliveryFormatId", GetType(Integer))
            ' 0 is the "unsaved" marker tested by RecordData and Clone.
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("DeliveryFormatCode", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn("DeletedDate", GetType(DateTime))
            ' A new row starts as "not deleted".
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn("CreatedDateTime", GetType(DateTime))
            ' There is no default, so CreatedDateTime stays DBNull until AddNew or a load sets
            ' it.
            .Columns.Add(column)
            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            ' New rows hold no stamp, so ConcurTimeStamp returns Nothing until a load or save
            ' fills it.
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub

#Region "Class FilterArguments"

    ''' <summary>
    ''' Class used for specifying Criteria when searching 
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Stores the Primary Key field on the filter (added by default)
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Overloads Property [Id](Optional arithOperator As String = "=") As Integer

            Get
                ' The getter ignores arithOperator. It returns 0 when no Id filter is set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DeliveryFormatId", 0)
            End Get

            Set(value As Integer)
                SetFilter(TABLE_NAME, "DeliveryFormatId", DbType.Int32, value, arithOperator)
            End Set

        End Property

        ''' <summary>
        ''' Stores the DeliveryFormatCode field on the filter (added by default)
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property DeliveryFormatCode(Optional arithOperator As String = "=") As String

            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryFormatCode", "")
            End Get

            Set(value As String)
                SetFilter(TABLE_NAME, "DeliveryFormatCode", DbType.String, value, arithOperator)
            End Set

        End Property
        ''' <summary>
        ''' Stores the DeliveryFormatDescription field on the filter (added by default)
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property DeliveryFormatDescription(Optional arithOperator As String = "=") As String

            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get

            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set

        End Property

        ''' <summary>
        ''' Stores the DeletedDate field on the filter (added by default)
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime

            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get

            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set

        End Property

        ''' <summary>
        ''' Used for specifying a range of dates. 
        ''' </summary>
        ''' <param name="fromDate">The earliest date in the range</param>
        ''' <param name="toDate">The latest date in the range</param>
        ''' <remarks></remarks>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)

            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)

        End Sub

        ''' <summary>
        ''' Stores the CreatedDateTime field on the filter (added by default)
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime

            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get

            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set

        End Property

        ''' <summary>
        ''' Used for specifying a range of dates. 
        ''' </summary>
        ''' <param name="fromDate">The earliest date in the range</param>
        ''' <param name="toDate">The latest date in the range</param>
        ''' <remarks></remarks>
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)

            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)

        End Sub

        ''' <summary>
        ''' Stores the ConcurTimeStamp field on the filter (added by default)
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property


        Public Sub New()

            ' Every new FilterArguments starts with the default DeletedDate parameter. Filters
            ' built without ClearFilterParameters keep it.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub

    End Class

#End Region

#Region "Class FieldNames"

    '''<summary>
    ''' This class contains the names for each of this class's database fields
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FieldNames

        Public Shared Function ToArray() As String()

            ' The names and order must match the columns built in mDataTableInit and the
            ' SELECT lists, because InitDataRow and GetFieldNames both use this array.
            Return {"DeliveryFormatId", "DeliveryFormatCode", "DeliveryFormatDescription", "DeletedDate", "CreatedDateTime", "ConcurTimeStamp"}

        End Function

    End Class

#End Region

#End Region

End Class
