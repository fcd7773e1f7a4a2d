''' <summary>
''' The EdiDeliveryMethodType business class.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class EdiDeliveryMethodType
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' Members after Undefined take the values 1 to 5 in declaration order, so reordering or
    ''' inserting members changes their numbers.
    ''' </summary>
    Public Enum EdiDeliveryMethodTypeIndex
        Undefined = 0
        Email
        FileExport
        Ftp
        FtpAndEmail
        FileExportAndEmail
    End Enum

    ''' <summary>
    ''' This single name is used for the property, the column, the insert and update parameter,
    ''' and the description filter. Renaming it changes all of them at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "EdiDeliveryMethodTypeDescription"
    Public Const ClassNameToText As String = "Edi Delivery Method Type"
    Public Const TABLE_NAME = "[dbo].[EdiDeliveryMethodType]"
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The description alias contains spaces and becomes the grid column header.
    ''' ListAsDataTable adds the WHERE clause and LIST_SQL_ORDER_BY to this text.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT EdiDeliveryMethodTypeId, EdiDeliveryMethodTypeDescription As [Edi Delivery Method Type Description] FROM [dbo].[EdiDeliveryMethodType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY EdiDeliveryMethodTypeDescription"

#Region " Standard Properties & Methods "

    ''' <summary>
    ''' Creates an instance of Torvovia.Interfaces.IFilterArguments.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' This maps member names to the column names used in filter expressions. DISPLAY_FIELDNAME
    ''' works as a case because the property and the column share that name. Any other member
    ''' throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return "EdiDeliveryMethodTypeId"

            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME

            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"

            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"

        End Select

        Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")

    End Function

    ''' <summary>
    ''' If true (the default) automatically generated SaveRecord() and CheckRecord()
    ''' methods will be used instead of the ones defined for the class.
    ''' </summary>
    ''' 
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            ' False makes the SaveRecord and ValidateRecord defined in this class apply
            ' instead of the generated ones.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' ToString returns a unique description and will be used where a unique
    '''	description is required.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Returns the Description and Code if applicable.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(EdiDeliveryMethodTypeDescription)
            Return sb.ToString
        End Get
    End Property


    ' defines the field that will be focused on when finding.
    ' if blank no find will be performed.
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "EdiDeliveryMethodTypeId"
        End Get
    End Property

    ''' <summary>
    ''' The value member and the primary key are the same column, so bound controls carry record
    ''' ids.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "EdiDeliveryMethodTypeId"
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
    ''' When True stipulates that the data row(s) in the data table
    ''' have been updated.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' The Id value associated with this record, if any.
    ''' </summary>
    ''' <remarks>
    ''' Depending on the class could represent the value associated with the field, and typed accordingly,
    ''' for example, a String or a Long.
    ''' </remarks>
    Public Overrides Property ID() As Object
        Get
            ' A null id reads as 0, which is the value OpenRecord and DeleteRecord treat as
            ' "no record specified".
            If IsDBNull(mDataRow("EdiDeliveryMethodTypeId")) Then
                Return 0
            Else
                Return (mDataRow("EdiDeliveryMethodTypeId"))
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, and the getter then reports 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("EdiDeliveryMethodTypeId") = DBNull.Value
            Else
                mDataRow("EdiDeliveryMethodTypeId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the edidelivery method type.
    ''' </summary>
    ''' <value>The edidelivery method type code.</value>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <System.ComponentModel.DisplayName("Description"), System.ComponentModel.DataAnnotations.StringLength(50), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")> _
    Public Property EdiDeliveryMethodTypeDescription() As String
        Get
            Return (mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            ' The value is trimmed on the way in, so "  Email " is stored as "Email", and
            ' duplicate checks compare trimmed text. Trim of Nothing gives an empty string,
            ' which ValidateRecord then rejects.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Deleted Date.
    ''' </summary>
    ''' <value>The Deleted Date.</value>
    <System.ComponentModel.DisplayName("Deleted Date")> _
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return (mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue, the default for an unset Date, is treated as "not deleted".
            ' RecordIsDeleted is kept in step with whatever value is stored.
            If Value = DateTime.MinValue Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = Not (Value = Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets the Created Date Time.
    ''' </summary>
    ''' <value>The Created Date Time.</value>
    <System.ComponentModel.DisplayName("Created Date Time")> _
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' A null creation time comes back as Nothing, which for a Date means
            ' Date.MinValue, not a null value.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return (mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the Concur Time Stamp.
    ''' </summary>
    ''' <value>The Concur Time Stamp.</value>
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A record that has never been saved has no stamp, so this returns Nothing.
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
    ''' Sets up a new record, creating a new data row and setting initial values.
    ''' </summary>
    Public Overrides Sub AddNew()

        ' The flags are reset before the new row is created. The DeletedDate set here marks
        ' the record as active.
        mbIsNew = True

        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        ' The creation time comes from the local clock, not from the server date that
        ' DeleteRecord uses.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Creates a new record by copying data of the current record.
    ''' </summary>
    Public Overrides Sub Clone()

        ' All field values are kept and only the id is reset, so the next save inserts. Unless
        ' the description is changed first, the duplicate check in ValidateRecordUsingDatabase
        ' will find the source record and block the save.
        mbIsNew = True
        OldId = 0
        mDataRow("EdiDeliveryMethodTypeId") = 0

    End Sub

    ''' <summary>
    ''' Checks for the existance of a record matching the filter arguments
    ''' </summary>
    ''' <param name="filterArgs">FilterArguments object.</param>
    ''' <returns>True if a record exists, false otherwise.</returns>
    ''' <remarks>No filter arguments may be specified.</remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Checks for the existance of a record matching the Id value.
    ''' </summary>
    ''' <param name="value">Id value.</param>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' Only DBNull is screened out. CType(Nothing, Int32) gives 0, so Nothing checks for id
        ' 0, and a non-numeric value throws InvalidCastException.
        If IsDBNull(value) Then
            Return False
        End If

        Dim iFilterArguments As New FilterArguments
        With iFilterArguments
            .ClearFilterParameters()
            .Id("=") = CType(value, Int32)
        End With
        Return Me.RecordExists(iFilterArguments)

    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        ' A fresh instance supplies a row carrying the column defaults from mDataTableInit,
        ' which are used to initialise the row passed in.
        Dim newRow As DataRow = New EdiDeliveryMethodType(mSysArgs, mDbTransaction).mDataTable.NewRow

        InitDataRow(dataRow, newRow, FieldNames.ToArray())

    End Sub

    ''' <summary>
    ''' Fetches the Id associated with the specified code.
    ''' </summary>
    ''' <param name="value">The Value of the requested code</param>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Defines the member fields for the class
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

#End Region


    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult


        ' CInt(Nothing) is 0, so Nothing is rejected here as well. DBNull.Value or a
        ' non-numeric string throws InvalidCastException instead.
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim iFilterArguments As New FilterArguments
        With iFilterArguments
            .ClearFilterParameters()
            .Id("=") = CType(value, Int32)
        End With

        Return Me.OpenRecordByFilterArguments(iFilterArguments)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' The argument is used exactly as given. Because stored descriptions are trimmed, a value
    ''' with leading or trailing spaces will not match.
    ''' </summary>
    Public Function OpenRecordByEdiDeliveryMethodTypeDescription(ByVal ediDeliveryMethodTypeDescription As String) As Torvovia.Interfaces.IMethodResult
        Dim iFilterArguments As New FilterArguments
        With iFilterArguments
            .ClearFilterParameters()
            .EdiDeliveryMethodTypeDescription("=") = ediDeliveryMethodTypeDescription
        End With
        Return OpenRecordByFilterArguments(iFilterArguments)
    End Function

    Public Function RecordExistsForEdiDeliveryMethodTypeDescription(ByVal ediDeliveryMethodTypeDescription As String) As Boolean
        Dim iFilterArguments As New FilterArguments
        With iFilterArguments
            .ClearFilterParameters()
            .EdiDeliveryMethodTypeDescription("=") = ediDeliveryMethodTypeDescription
        End With
        Return Me.RecordExists(iFilterArguments)
    End Function


#Region "Save Methods"

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult

        Return MyBase.SaveRecord()

    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim MethodResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
        Dim soAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        Dim validationErrors As List(Of Torvovia.Interfaces.IValidateRecordResult)

        'Carry out validation - may be generic or code can be placed here.
        If mbIsNew Then
            soAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Added
        Else
            soAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Updated
        End If

        ' Browser and web-server clients hand the whole save to DalvaVanProvider. None of the
        ' validation below runs locally for them.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Browser, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServer
                Dim result As Torvovia.Core.MethodResult = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(soAction, Me.ID)
                    End If
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.SaveFailed
                End If
                Return result

            Case Else

                ' The flag is reset at the start of every save, so only a concurrency failure
                ' in this call can leave it True.
                Me.ReOpenRequired = False
                ' Field checks run first, and database checks are appended to the same list.
                ' Both run before the HasChanges test, so an unchanged record with a stale
                ' timestamp still reports a concurrency error.
                validationErrors = Me.ValidateRecord
                Me.ValidateRecordUsingDatabase(validationErrors)

                If validationErrors.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(validationErrors)

                Else
                    ' An unchanged record returns Success without touching the database. No
                    ' audit entry is written and no broadcast is sent.
                    If Not Me.HasChanges Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    End If

                    'Save The Record
                    Try

                        Dim oDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' Zero rows affected means the UPDATE's WHERE on id and
                        ' ConcurTimeStamp matched nothing, so the row was changed or removed
                        ' after it was loaded. ReOpenRequired tells the caller to reload
                        ' before trying again.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oDbCommand) = 0 Then
                            Me.ReOpenRequired = True
                            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyError)
                        End If

                        ' Update the dataRow with the return values.
                        If mbIsNew Then mDataRow("EdiDeliveryMethodTypeId") = CInt(mDb.GetParameterValue(oDbCommand, "ReturnId"))
                        If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(oDbCommand, "ConcurTimeStamp")
                        ' The audit runs before AcceptChanges because AcceptChanges discards
                        ' the row's original values. Anything that compares old and new values
                        ' must run first.
                        Me.SaveRecordAudit(soAction)
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Broadcast(soAction, Me.ID)
                        End If

                        ' OldId moves to the saved id so the next update targets this row.
                        ' Clearing mbIsNew turns the next save into an update.
                        OldId = ID
                        mbIsNew = False

                        MethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success

                    Catch ex As Exception

                        ' On an exception, AcceptChanges has not run and mbIsNew is unchanged,
                        ' so the row keeps its pending changes and the same save can be
                        ' retried.
                        MethodResult = New Torvovia.Core.MethodResult("Error Saving Edi Delivery Method Type", ex)

                    End Try

                    Return MethodResult

                End If
        End Select

    End Function

    ''' <summary>
    ''' Checked values are saved as new records and unchecked values are deleted with
    ''' EnforceDelete. The first failure is returned immediately, so items processed before it
    ''' stay saved or deleted.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Browser, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServer
                Dim result As Torvovia.Core.MethodResult = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.SaveFailed
                End If
                Return result

            Case Else

                Dim _parentId As Int32 = CType(parentId, Int32)

                Dim iFilterArguments As New FilterArguments

                Dim itemId As Int32
                With iFilterArguments

                    For I As Int32 = 0 To (checkedValues.Length - 1)
                        itemId = CType(checkedValues(I), Int32)
                        .ClearFilterParameters()

                        If Not Me.RecordExists(iFilterArguments) Then
                            Me.AddNew()
                            Dim methResult As Torvovia.Interfaces.IMethodResult = Me.SaveRecord(False)
                            If Not methResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return methResult
                            End If
                        End If

                    Next

                    For I As Int32 = 0 To (unCheckedValues.Length - 1)
                        itemId = CType(unCheckedValues(I), Int32)
                        .ClearFilterParameters()
                        .Id("=") = itemId

                        If Me.RecordExists(iFilterArguments) Then
                            ' EnforceDelete stays True on this instance after the loop ends,
                            ' so any later delete through the same object is also enforced.
                            Me.EnforceDelete = True
                            Dim methResult As Torvovia.Interfaces.IMethodResult = Me.DeleteRecordsByFilterArguments(iFilterArguments, False, True)
                            If Not methResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return methResult
                            End If

                        End If

                    Next

                End With

                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        End Select


    End Function


    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property


    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand


        Dim cmdToExecute As System.Data.Common.DbCommand

        ' The command is chosen by mbIsNew, but the parameters are chosen by bIsInsert.
        ' Callers must pass bIsInsert equal to mbIsNew, as SaveRecord does, or an insert would
        ' get InputOutput stamp parameters and an update would get Output only.
        If mbIsNew Then
            cmdToExecute = Me.CreateInsertDbCommand(myDb)
        Else
            cmdToExecute = Me.CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, cmdToExecute, bIsInsert)

        Return cmdToExecute

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sql As New System.Text.StringBuilder
        sql.Append("INSERT INTO [dbo].[EdiDeliveryMethodType](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @EdiDeliveryMethodTypeDescription")
        sql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns only the identity generated in this batch's scope, so inserts
        ' done by triggers on other tables do not change ReturnId. The stamp is read back
        ' because the database sets it, not this class.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EdiDeliveryMethodType] WHERE EdiDeliveryMethodTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sql As New System.Text.StringBuilder
        sql.Append("UPDATE [dbo].[EdiDeliveryMethodType] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        ' The same @ConcurTimeStamp parameter is used twice: the UPDATE matches on the value
        ' passed in, and then the SELECT overwrites it with the row's new stamp. Keep this
        ' order, or the WHERE clause would compare against the new stamp.
        sql.Append(" WHERE EdiDeliveryMethodTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EdiDeliveryMethodType] WHERE EdiDeliveryMethodTypeId=@WhereId")

        Dim cmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId takes OldId, not ID, so the UPDATE targets the row as it was loaded or last
        ' saved. OldId is set when RecordData is assigned and after each successful save.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.EdiDeliveryMethodTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        ' The cast to SqlCommand ties this method to SQL Server. A command from any other
        ' provider throws InvalidCastException here.
        Dim param As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        ' An insert has no stamp to send, so the parameter only returns the new one. An update
        ' sends the current stamp for the WHERE check and gets back the stamp written by the
        ' update.
        If bIsInsert Then
            param.Direction = System.Data.ParameterDirection.Output
        Else
            param.Direction = System.Data.ParameterDirection.InputOutput
            param.Value = Me.ConcurTimeStamp
        End If

        ' ReturnId is an output parameter for both insert and update. On update it simply
        ' echoes WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region "Validatation"

    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)

        '    User validation code placed here.

        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' A whitespace-only description has already been trimmed to an empty string by the
        ' property setter, so it fails here too.
        If String.IsNullOrEmpty(EdiDeliveryMethodTypeDescription) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' Used to add any errors that need to be determined by validation checks
    ''' to access the database.
    ''' </summary>
    ''' <remarks>
    ''' If mbIsNew and OldValue are not valid yet, this validation should not be
    ''' done here.
    '''	Descendant classes may override this method, but should call MyBase.ValidateRecordUsingDatabase(errors)
    ''' so it is integrated with this validation.
    ''' Errors that could stay in ValidateRecord but need to know if changing/adding should be here.
    ''' </remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

        ' Check that nothing else exists with the same code, and if necessary value(s).


        Dim iFilterArguments As New EdiDeliveryMethodType.FilterArguments
        With iFilterArguments
            .ClearFilterParameters()
            ' This excludes the record's own id, so editing a record without changing its
            ' description does not count as a duplicate. A new record has ID 0, so every match
            ' counts.
            .EdiDeliveryMethodTypeDescription("=") = EdiDeliveryMethodTypeDescription
            .Id("<>") = Me.ID
        End With

        If Me.RecordCount(iFilterArguments) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        If Me.IsTimeStampCurrent = False Then

            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

        End If

    End Sub

#End Region

#Region "Developer Code"

    ''' <summary>
    ''' Raises a concurrency error if the record has changed
    ''' from the one initially retrieved.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If
        Dim iFilterArguments As New EdiDeliveryMethodType.FilterArguments
        With iFilterArguments
            .ClearFilterParameters()
            ' The check uses OldId and the stamp held in memory, that is, the row as it was
            ' last loaded or saved.
            .Id("=") = CType(OldId, Int32)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return Me.IsTimeStampCurrent(iFilterArguments)

    End Function

#End Region

#Region " Delete Methods "

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' Equals on a boxed value also compares the type, so only an Integer 0 is caught here.
        ' A Long 0 or the string "0" passes through, and Nothing throws
        ' NullReferenceException.
        If value.Equals(0) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where EdiDeliveryMethodTypeId has not been specified.")
        End If

        Dim result As Torvovia.Interfaces.IMethodResult
        Dim iFilterArguments As FilterArguments

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Browser, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServer

                result = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.SaveFailed
                End If
                Return result

            Case Else

                ' Open record to access all relevant data.
                Try

                    ' This loads the record into this instance and replaces whatever row it
                    ' held. DeletedDate below refers to the record being deleted.
                    result = Me.OpenRecord(value)

                    If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' The comparison uses the server's date rather than the client clock. A
                    ' DeletedDate already in the past ends the call with Success unless
                    ' EnforceDelete is set.
                    If Me.DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    End If

                    ' Check this action is permitted.
                    result = Me.DeleteRecordOK(value, True)

                    If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    result = Me.DeleteChildren(CType(value, Int32), broadCastEvents, ignoreWarnings)

                    If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    ' Perform soft/hard delete.

                    iFilterArguments = New FilterArguments
                    With iFilterArguments
                        .ClearFilterParameters()
                        .Id("=") = CType(value, Integer)

                        ' CreateDeleteDbCommand decides between a soft and a hard delete. The
                        ' Using block disposes the command even if execution throws.
                        Using oCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(iFilterArguments)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oCmd)
                        End Using

                    End With

                    ' RecordIsDeleted and the audit entry are set only after the command has
                    ' run without throwing.
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Deleted, value)
                    End If

                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        'An entity cannot be deleted because it is used in a relationship.
                        Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New Torvovia.Core.MethodResult("Error Deleting 'Edi Delivery Method Type' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select

    End Function

    ''' <summary>
    ''' Checks if ok to delete based upon the record that has been previously opened.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' The result starts as Failed. In the local branch, ignoreWarnings short-circuits to
        ' Success, and otherwise a warning message returns the Failed result that carries it.
        Dim result As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Browser, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServer
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else

                Dim name As String = Me.ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                Else
                    ' If ignoring warning return success.
                    If ignoreWarnings Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

                        ' No Error and nor ignoring warnings so OK to delete unless warning found.
                    Else
                        ' warning defined so return method result.
                        If Len(result.WarningMessage) > 0 Then
                            Return result

                        Else
                            ' no warning defined so we can OK to delete.
                            result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                            Return result

                        End If
                    End If
                End If

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult

        Return Me.DeleteRecordsByIds(New EdiDeliveryMethodType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        Dim iFilterArguments As New FilterArguments

        ' No filters are set beyond those the FilterArguments constructor adds, and warnings
        ' are not ignored.
        Return Me.DeleteRecordsByFilterArguments(iFilterArguments, False, False)

    End Function

    ''' <summary>
    ''' Deletes all child records where a dependency exists.
    ''' </summary>
    ''' <returns>A method result indicating success.</returns>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Try
            ' By default child records are not deleted; only a warning is given where child records exist.

            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Edi Delivery Method Type", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filter As New FilterArguments
        If Me.EnforceDelete Then
            filter.ClearFilterParameters()
        End If

        Return filter

    End Function

    ''' <summary>
    ''' Undeletes a record by retrieving the deleted date and incrementing by 1 minute.
    ''' </summary>
    ''' <param name="value">ID of the record to reactivate.</param>
    ''' <remarks>Reactivate will also reactivate any child records that were marked deleted prior
    ''' to the record deletion.
    ''' Only applicable for soft deletes.</remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        Dim result As Torvovia.Interfaces.IMethodResult
        Dim myOrigDeletedDate As Date

        If "DeletedDate".Length = 0 Then
            ' The table does not support soft delete.
            Exit Sub
        End If

        ' A separate instance does the work so this object's row is left untouched. It shares
        ' the transaction so the reactivation joins any enclosing work.
        Dim rec As New EdiDeliveryMethodType(mSysArgs, mDbTransaction)

        result = rec.OpenRecord(value)

        If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ' Hold the current deleted date less 1 minute, 
        ' this is the time at which the child rec's were deleted.
        ' These records will also be re-activated.
        myOrigDeletedDate = rec.DeletedDate.AddMinutes(-1)

        ' Setting the empty date also clears RecordIsDeleted through the setter. The save runs
        ' full validation, so reactivation throws InvalidOperationException if another active
        ' record now has the same description.
        rec.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = rec.SaveRecord

        If Not result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ' Children are reactivated only after the parent has saved successfully. A failed
        ' parent save throws above and never reaches this line.
        ReActivateChildRecords(value, myOrigDeletedDate)

    End Sub

    ''' <summary>
    ''' Undeletes child records that were deleted within 1 minute of the deleted date
    ''' of the parent record. 
    ''' </summary>
    ''' <param name="value">ID of the parent record.</param>
    ''' <param name="originalDeletedDate">The date at which the parent record was deleted.</param>
    ''' <remarks>Only applicable for soft deletes.
    ''' Only applicable if the parent record is being undeleted.</remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        ' there are no child records to this class.


    End Sub

#End Region

#Region " Developer Code View "

    ''' <summary>
    ''' The query runs immediately and the result is an in-memory array wrapped as IQueryable.
    ''' Any further LINQ on it runs in memory, not in SQL.
    ''' </summary>
    Public Function EdiDeliveryMethodTypes() As IQueryable(Of EdiDeliveryMethodType)
        Return EdiDeliveryMethodTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns a collection of EdiDeliveryMethodType objects.
    ''' </summary>
    ''' <returns>Item(s) / None will be returned as a collection of EdiDeliveryMethodType objects.</returns>
    Private Function EdiDeliveryMethodTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of EdiDeliveryMethodType)

        Dim entities As New List(Of EdiDeliveryMethodType)

        Dim datTable As DataTable
        Dim sql As String = "SELECT " & _
                " EdiDeliveryMethodTypeId, " & _
                "EdiDeliveryMethodTypeDescription, " & _
                "DeletedDate, " & _
                "CreatedDateTime, " & _
                "ConcurTimeStamp " & _
                "FROM [dbo].[EdiDeliveryMethodType]"

        Dim orderBySql As String = String.Empty
        ' The order-by text is empty, so row order is whatever the database returns.
        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Dim x As EdiDeliveryMethodType
        For Each datRow As DataRow In datTable.Rows
            x = New EdiDeliveryMethodType(mSysArgs, mDbTransaction)
            x.OpenRecordByDataRow(datRow)
            entities.Add(x)
        Next

        Return entities.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' Returns a data table list, optionally filtered which may contain zero to
    ''' many rows in the sort order specified.
    ''' </summary>
    ''' <returns>datTable</returns>
    ''' <remarks>
    ''' No arguments may be specified which creates a list of EdiDeliveryMethodType objects.
    ''' OrderBy item argument 0 may be specified whereby the list is ordered according
    ''' to this argument, which represents the column number (numbered from 0).
    ''' Item Argument 1 >= 0 (0=False, 1=True) -> If not specified 0 assumed.  Specifies that the list
    ''' should be filtered to include records, which have not been deleted (i.e. DeletedDate Is Empty)
    ''' </remarks>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable

        Return ListAsDataTable(New FilterArguments())

    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim dataTable As System.Data.DataTable
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Dim sqlWhere As String

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Browser, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                ' A Nothing filterArgs throws NullReferenceException here, whereas FetchList
                ' accepts Nothing. In Visual Basic, Nothing compares equal to "", so a Nothing
                ' OptionalStringArgument takes the list branch.
                Dim fetchName As String = filterArgs.OptionalStringArgument
                Select Case fetchName
                    Case "" ' Performs a list
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""

                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                ' Returning inside Using still disposes the command, after the table has been
                ' filled.
                Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
                    dataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                    Return dataTable
                End Using

        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    ''' <summary>
    ''' Returns a data table list containing 
    ''' filtered item(s) / None as specified in the arguments passed in.
    ''' </summary>
    ''' <returns>datTable, which will contain the following list of fields:
    '''	Id (Integer), Description (string)
    '''	The data will be sorted in Description order.</returns>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim sqlSelect As String
        Dim sqlGroupBy As String
        Dim sqlOrderBy As String
        Dim sqlWhere As String

        ' Unlike ListAsDataTable, there is no client-type branch, so the SQL is always built
        ' here. The columns are aliased to ID and Description, which combo bindings rely on.
        Select Case filterArgs.OptionalStringArgument

            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""
                sqlSelect = "SELECT " & _
                                " [dbo].[EdiDeliveryMethodType].EdiDeliveryMethodTypeId As [ID]," & _
                                " [dbo].[EdiDeliveryMethodType].EdiDeliveryMethodTypeDescription AS [Description]" & _
                                " FROM [dbo].[EdiDeliveryMethodType]"

                sqlOrderBy = " ORDER BY [dbo].[EdiDeliveryMethodType].EdiDeliveryMethodTypeDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        ' Uniqueness within the table is tested on the description alone, after it is mapped
        ' to the table's column name.
        Dim fields As String() = {FieldNames.EdiDeliveryMethodTypeDescription}
        fields = Me.GetMappedFieldNames(fields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        ' Nothing is accepted and replaced with a default FilterArguments, which includes the
        ' default DeletedDate parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sqlSelect As String
        Dim sqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                sqlSelect = "SELECT " & _
                "[dbo].[EdiDeliveryMethodType].EdiDeliveryMethodTypeId AS [ID], " & _
                "[dbo].[EdiDeliveryMethodType].EdiDeliveryMethodTypeDescription AS [Description], " & _
                "[dbo].[EdiDeliveryMethodType].DeletedDate AS [Deleted Date], " & _
                "[dbo].[EdiDeliveryMethodType].ConcurTimeStamp AS [Concur Time Stamp] " & _
                "FROM [dbo].[EdiDeliveryMethodType] "
                sqlGroupBy = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select


        Dim sqlWhere As String
        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' orderBySql comes from the caller. The one-argument overload passes an empty string,
        ' so no order is guaranteed.
        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlGroupBy)

    End Function

    ''' <summary>
    ''' Returns a dataset in the shape and format of an object list
    ''' or other predefined data.
    ''' </summary>
    ''' <returns>dataset</returns>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Browser, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                ' For local clients no fetch name is supported, so every call throws.
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean


        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Browser, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                ' For local clients every method name fails with False and a message, not with
                ' an exception.
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select


    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Browser, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

#End Region

#Region " Collection Methods "


    ''' <summary>
    ''' Returns a list as a strongly typed collection of EdiDeliveryMethodType Objects.
    ''' </summary>
    Public Function ListAsEdiDeliveryMethodTypes() As List(Of EdiDeliveryMethodType)

        ' Nothing is passed on, whereas EdiDeliveryMethodTypes() passes a new FilterArguments,
        ' which carries the default DeletedDate parameter added in its constructor.
        Return ListAsEdiDeliveryMethodTypes(Nothing)

    End Function

    ''' <summary>
    ''' Returns a list as a strongly typed collection of EdiDeliveryMethodType Objects filtered by the filterArgs.
    ''' </summary>
    Private Function ListAsEdiDeliveryMethodTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of EdiDeliveryMethodType)

        Dim theList As New List(Of EdiDeliveryMethodType)
        Dim datTable As DataTable
        Dim sql As String = "SELECT " & _
                    " EdiDeliveryMethodTypeId, " & _
                    "EdiDeliveryMethodTypeDescription, " & _
                    "DeletedDate, " & _
                    "CreatedDateTime, " & _
                    "ConcurTimeStamp " & _
                    "FROM [dbo].[EdiDeliveryMethodType]"

        Dim orderBySql As String = String.Empty
        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Dim x As EdiDeliveryMethodType
        For Each datRow As DataRow In datTable.Rows
            x = New EdiDeliveryMethodType(mSysArgs, mDbTransaction)
            x.OpenRecordByDataRow(datRow)
            theList.Add(x)
        Next

        Return theList

    End Function

    Public Function ListAsEdiDeliveryMethodTypesWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of EdiDeliveryMethodType)

        Dim theList As New List(Of EdiDeliveryMethodType)
        Dim datTable As DataTable
        datTable = Me.FetchListWithProperties(filterArgs, propertyList)

        Dim x As EdiDeliveryMethodType

        For Each datRow As DataRow In datTable.Rows
            x = New EdiDeliveryMethodType(mSysArgs, mDbTransaction)
            x.OpenRecordByDataRow(datRow)
            theList.Add(x)
        Next

        Return theList

    End Function

#End Region

#Region " Date Range Methods "

    ''' <summary>
    ''' Returns a collection of EdiDeliveryMethodType objects for the
    ''' specified DeletedDate.
    ''' </summary>
    '''         <returns>Item(s) / None will be returned as a collection of EdiDeliveryMethodType objects.</returns>
    Public Function EdiDeliveryMethodTypesByDeletedDate(ByVal value As Date) As IQueryable(Of EdiDeliveryMethodType)

        Dim iFilterArguments As New FilterArguments()
        ' ">=" is inclusive, so a record deleted at exactly the given moment is included.
        iFilterArguments.DeletedDate(">=") = value
        Return EdiDeliveryMethodTypes(iFilterArguments)

    End Function

    ''' <summary>
    ''' Returns a list as a data table for 
    '''	the specified DeletedDate.
    ''' </summary>
    ''' <returns>datTable</returns>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable

        Dim iFilterArguments As New FilterArguments()
        iFilterArguments.DeletedDate(">=") = value
        Return ListAsDataTable(iFilterArguments)

    End Function

    ''' <summary>
    ''' Returns a list as a strongly typed collection of EdiDeliveryMethodType Objects.
    ''' </summary>
    Public Function ListAsEdiDeliveryMethodTypesByDeletedDate(ByVal value As Date) As List(Of EdiDeliveryMethodType)

        Dim iFilterArguments As New FilterArguments()
        iFilterArguments.DeletedDate(">=") = value
        Return ListAsEdiDeliveryMethodTypes(iFilterArguments)

    End Function

    ''' <summary>
    ''' Returns a datatable list for combo box using the specified
    '''	DeletedDate, containing 
    ''' no / filtered item(s). 
    ''' </summary>
    ''' <returns>datTable, which will contain the following list of fields:
    '''	Id (Integer), Description (string)
    '''	The data will be sorted in Description order.</returns>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim iFilterArguments As New FilterArguments()
        iFilterArguments.DeletedDate(">=") = value
        Return FetchListForComboControl(iFilterArguments)

    End Function

    ''' <summary>
    ''' Returns a a count of EdiDeliveryMethodType objects for the
    ''' specified DeletedDate.
    ''' </summary>
    ''' <returns>count</returns>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim iFilterArguments As New FilterArguments()
        iFilterArguments.DeletedDate(">=") = value
        Return RecordCount(iFilterArguments)

    End Function

#End Region

    ''' <summary>
    ''' Creates a new instance of the 'EdiDeliveryMethodType' Type.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

#Region "IDataObject Implementation"

    ''' <summary>
    '''	Provides a chance for inheriting classes to initialise
    ''' data to set class parameters.
    ''' </summary>
    ''' <remarks>
    ''' This should first call MyBase.NewCommon(sysArgs)
    ''' and then change the ClassNameAsWords property and other class initialisation.
    ''' </remarks>
    ''' 
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)


        ' ClassNameAsWords feeds messages such as the one in DeleteRecord. UsesDeletedDate
        ' marks this table as carrying DeletedDate.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub


    ''' <summary>
    ''' Returns the SQL select statement used to open a record.
    ''' </summary>
    ''' <returns>The select statement.</returns>
    Public Overrides Function GetOpenRecordSelect() As String

        ' This column list is repeated in FieldNames.OpenRecordSelect, EdiDeliveryMethodTypes
        ' and ListAsEdiDeliveryMethodTypes, and must match the columns created in
        ' mDataTableInit. A change here must be made in all of them.
        Return "SELECT " & _
            " EdiDeliveryMethodTypeId, " & _
            "EdiDeliveryMethodTypeDescription, " & _
            "DeletedDate, " & _
            "CreatedDateTime, " & _
            "ConcurTimeStamp " & _
            "FROM [dbo].[EdiDeliveryMethodType]"

    End Function



    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' The row is filled first, and the derived state is read from it afterwards. OldId
            ' follows the loaded id, a zero id marks the record as new, and a non-empty
            ' DeletedDate marks it as deleted. A DBNull id makes the CType throw.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            mbIsNew = (CType(mDataRow("EdiDeliveryMethodTypeId"), Integer) = 0)
            Me.RecordIsDeleted = Not (Me.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue) ' Datavalue is Empty Date for Non-Deleted Status.
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()

        Dim col As DataColumn
        mDataTable = New DataTable
        With mDataTable

            ' An id of 0 means an unsaved record, which is what mbIsNew, OpenRecord and
            ' DeleteRecord test for.
            col = New DataColumn("EdiDeliveryMethodTypeId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)

            ' EmptyDateValue is the "not deleted" marker. The DeletedDate setter, AddNew and
            ' RecordData all compare against it.
            col = New DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            ' There is no default, so a new table row holds DBNull here until AddNew sets it,
            ' and the getter turns DBNull into Date.MinValue.
            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)

            ' The stamp stays empty until the first insert returns one from the database.
            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub

#End Region

#Region "NonGenerated Classes"

    ''' <summary>
    ''' Provides a method of specifying the selection criteria for filtering
    ''' the dataset. Normally used with the List method, the Filters collection
    ''' should contain a series of filters where either no complex conditions
    ''' are required, or where complex conditions are defined in a simple
    ''' expression which can use the zalbeRex filters.
    ''' </summary>
    <System.Reflection.DefaultMember("Id")> _
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' The getter reads the stored filter value without regard to arithOperator, so
        ''' Id("&lt;&gt;") and Id("=") return the same value.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(EdiDeliveryMethodType.TABLE_NAME, "EdiDeliveryMethodTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(EdiDeliveryMethodType.TABLE_NAME, "EdiDeliveryMethodTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property EdiDeliveryMethodTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(EdiDeliveryMethodType.TABLE_NAME, EdiDeliveryMethodType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(EdiDeliveryMethodType.TABLE_NAME, EdiDeliveryMethodType.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(EdiDeliveryMethodType.TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(EdiDeliveryMethodType.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(EdiDeliveryMethodType.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(EdiDeliveryMethodType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(EdiDeliveryMethodType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(EdiDeliveryMethodType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            ' Every new instance starts with the default DeletedDate parameter that the base
            ' adds, before any caller sets filters.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>
    ''' Defines the class constants for field names.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and EdiDeliveryMethodTypeId name the same column, so either constant can be used
        ''' in filters and mappings.
        ''' </summary>
        Public Const Id As String = "EdiDeliveryMethodTypeId"
        Public Const EdiDeliveryMethodTypeId As String = "EdiDeliveryMethodTypeId"
        Public Const EdiDeliveryMethodTypeDescription As String = DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT " & _
                                                            " EdiDeliveryMethodTypeId, " & _
                                                            "EdiDeliveryMethodTypeDescription, " & _
                                                            "DeletedDate, " & _
                                                            "CreatedDateTime, " & _
                                                            "ConcurTimeStamp " & _
                                                            "FROM [dbo].[EdiDeliveryMethodType]"

        Public Shared Function ToArray() As String()
            ' The order matches the columns in mDataTableInit. InitDataRow and GetFieldNames
            ' both use this array.
            Return New String() {EdiDeliveryMethodTypeId, EdiDeliveryMethodTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

#End Region

End Class
