' Maps one row of the [dbo].[ContainerType] table onto a business object whose field values all
' live in the inherited mDataRow, and provides the open, list, save, delete and reactivate
' operations for it. Each public data operation first checks mSysArgs.ClientType: for Wcf and
' RestApi clients it hands the whole object to mSysArgs.DalvaVanProvider, and for any other client
' it builds SQL itself and runs it through Data. Saves are guarded in three ways: ValidateRecord,
' a duplicate-code and timestamp check against the database, and an UPDATE that must match both
' OldId and ConcurTimeStamp. The nested FilterArguments class describes which rows a query
' returns, FieldNames holds the column names every query uses, and OldId and mbIsNew decide
' whether the next save inserts or updates.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Reflection
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Linq.Expressions
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations


''' <summary>
''' All persisted state sits in mDataRow, whose columns mDataTableInit defines. The base class
''' fields mbIsNew, OldId and RecordIsDeleted must stay in step with that row, because SaveRecord
''' and the command builders read them.
''' </summary>
<DataContract()>
Public Class ContainerType
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This name is used as the column name, as the DisplayMember, as a Case label in
    ''' GetPropertysFieldName, and as the column behind the description filter, so changing it
    ''' renames all four at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ContainerTypeDescription"
    Public Const ClassNameToText As String = "Container Type"
    Public Const TABLE_NAME As String = "[dbo].[ContainerType]"

    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The column aliases contain spaces because they become grid headings. ListAsDataTable uses
    ''' this query only when OptionalStringArgument is empty, and it adds the WHERE clause and
    ''' LIST_SQL_ORDER_BY to it.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ContainerTypeId, ContainerTypeCode As [Container Type Code], ContainerTypeDescription As [Container Type Description] FROM [dbo].[ContainerType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ContainerTypeDescription"

    ''' <summary>
    ''' Base-class code that needs filters gets this nested type, so its instances start with the
    ''' DeletedDate parameter that the FilterArguments constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function
    ''' <summary>
    ''' Translates a member reached from an expression into its column name, using only the member's
    ''' Name. The mapping is one-to-one except for IsoCode, which maps to "ISOCode", and ID, which
    ''' maps to "ContainerTypeId".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String

        Dim propertyName As String = m.Name

        Select Case propertyName
            Case "ID"
                Return "ContainerTypeId"
            Case "ContainerTypeCode"
                Return "ContainerTypeCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "IsoCode"
                Return "ISOCode"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CommodityCode"
                Return "CommodityCode"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                ' Any member without a mapping, such as UniqueDescription, stops the filter build
                ' with an exception rather than being left out of the WHERE clause.
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' Only the code is appended, so a record with code "DV20" describes itself, and prints through
    ''' ToString, as "DV20". The description is not part of this text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim strToString As New StringBuilder
            If strToString.Length > 0 Then strToString.Append(", ")
            strToString.Append(ContainerTypeCode)
            Return strToString.ToString
        End Get
    End Property

#Region " Property Name Functions "

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "ContainerTypeCode"
        End Get
    End Property
    ''' <summary>
    ''' The primary key and ValueMember are the same identity column, so a combo box bound through
    ''' ValueMember hands back values that OpenRecord accepts.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ContainerTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ContainerTypeId"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return ContainerType.DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return ContainerType.TABLE_NAME
        End Get
    End Property


    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean

        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#End Region

    '
    'PRIMARY KEY
    '

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0. OpenRecord and DeleteRecord treat 0 as "no record" and
            ' refuse it.
            If Information.IsDBNull(mDataRow("ContainerTypeId")) Then
                Return 0
            Else
                Return mDataRow("ContainerTypeId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so the getter then reports 0.
            If Value Is Nothing OrElse Information.IsDBNull(Value) Then
                mDataRow("ContainerTypeId") = DBNull.Value
            Else
                mDataRow("ContainerTypeId") = Value
            End If
        End Set
    End Property



    '
    ' FIELDS
    '

#Region " Code Property "
    <RadPropertyKey(TABLE_NAME, "ContainerTypeCode")>
    <StringLength(50)>
    <DisplayName("Code")>
    <Required(ErrorMessage:="Code is required")>
    Public Property ContainerTypeCode() As String
        Get
            ' The value comes back through an implicit Object-to-String conversion. A row built by
            ' AddNew holds the column default "", so a new record reads as an empty string.
            Return mDataRow("ContainerTypeCode")
        End Get
        Set(ByVal Value As String)

            ' Trim turns Nothing into "" and "  " into "", and ValidateRecord then reports either
            ' one as a missing code.
            mDataRow("ContainerTypeCode") = Trim(Value)
        End Set
    End Property


#End Region


#Region " Description Property "
    <RadPropertyKey(TABLE_NAME, "ContainerTypeDescription")>
    <StringLength(50)>
    <DisplayName("Description")>
    <Required(ErrorMessage:="Description is required")>
    Public Property ContainerTypeDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)

            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property


#End Region

#Region " ISOCode Property "
    ''' <summary>
    ''' The property is named IsoCode, but the column, the SQL parameter and FieldNames.IsoCode all
    ''' use "ISOCode".
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ISOCode")>
    <StringLength(20)>
    <DisplayName("ISOCode")>
    Public Property IsoCode() As String
        Get
            Return mDataRow("ISOCode")
        End Get
        Set(ByVal Value As String)

            mDataRow("ISOCode") = Trim(Value)
        End Set
    End Property


#End Region

#Region " DeletedDate Property "
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Deleted Date")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue, which is the default for an unset Date, is normalised to
            ' Constants.EmptyDateValue. Any other value marks the object as deleted. For example,
            ' setting a real date sets RecordIsDeleted = True, and setting Date.MinValue
            ' afterwards stores EmptyDateValue and sets it back to False.
            If Value = Date.MinValue Then
                Value = Constants.EmptyDateValue
            End If
            If Value <> Constants.EmptyDateValue Then
                RecordIsDeleted = True
            Else
                RecordIsDeleted = False
            End If

            mDataRow("DeletedDate") = Value
        End Set
    End Property


#End Region

#Region " Commodity Code Property "
    <RadPropertyKey(TABLE_NAME, "CommodityCode")>
    <StringLength(20)>
    <DisplayName("Commodity Code")>
    Public Property CommodityCode() As String
        Get
            Return mDataRow("CommodityCode")
        End Get
        Set(ByVal Value As String)

            mDataRow("CommodityCode") = Trim(Value)
        End Set
    End Property


#End Region


#Region " Created Date Time Property "
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Created Date Time")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The CreatedDateTime column has no default in mDataTableInit, so a row without a
            ' value holds DBNull, which this getter reports as Date.MinValue.
            If Information.IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property


#End Region

#Region " Concur Time Stamp Property "
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    <DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A DBNull stamp is returned as Nothing. A record that has never been saved therefore
            ' has no stamp to send to the update query or to IsTimeStampCurrent.
            If Information.IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())

            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property


#End Region


    '
    'STANDARD DBASE OBJECT METHODS
    '

    Public Overrides Sub AddNew()
        ' Replaces the whole row, so any values loaded earlier are discarded. OldId = 0 and
        ' mbIsNew = True make the next SaveRecord run an INSERT.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' CreatedDateTime is not in CreateInsertDbCommand's column list, so this client-side time
        ' is kept only in the row and is not written by the insert.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every loaded field, including the code and the timestamp, and clears only the key, so
    ''' the next SaveRecord inserts a copy. Because ValidateRecordUsingDatabase excludes Id 0 only,
    ''' the copy fails with "already exists" if the code is still the source record's code.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0

        mDataRow("ContainerTypeId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' DBNull means "no record" without running a query. Any other value goes through CInt, so a
    ''' value that cannot be converted throws instead of returning False.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If Information.IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters() ' Every filter
            ' Passes a single exact-match Id filter to the filter-argument overload.
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A fresh ContainerType supplies a blank row with this class's column defaults. The base
    ''' overload pairs that row with the caller's row over every name in FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim mirrorDataRow As DataRow
        mirrorDataRow = (New ContainerType(Me.mSysArgs, Me.mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, mirrorDataRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Fixes the generic base lookup to Integer so callers get the key type of this table.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray

    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0 in VB, so both Nothing and 0 return this error result without
        ' querying the database.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotAlteredError, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters() ' Every filter
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function


    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Clears the parameters first, as OpenRecord does, and then matches the code exactly. Codes
    ''' are stored trimmed, so a caller passing an untrimmed code will not match.
    ''' </summary>
    Public Function OpenRecordByContainerTypeCode(containerTypeCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ContainerTypeCode("=") = containerTypeCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same exact-code filter as OpenRecordByContainerTypeCode, but only tests whether a
    ''' matching row exists instead of loading it into this instance.
    ''' </summary>
    Public Function RecordExistsForContainerTypeCode(containerTypeCode As String) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ContainerTypeCode("=") = containerTypeCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function

    ''' <summary>
    ''' Whether the save inserts or updates is chosen by mbIsNew alone. The same action is used for
    ''' both the audit and the broadcast, so an insert is reported as ObjectInsert even though
    ''' mbIsNew is cleared at the end.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim softAction As IObjectEvents.zalbeRexAction
        '
        If mbIsNew = True Then
            softAction = IObjectEvents.zalbeRexAction.ObjectInsert
        Else
            softAction = IObjectEvents.zalbeRexAction.ObjectUpdate
        End If
        Dim errors As List(Of IValidateRecordResult)
        Select Case mSysArgs.ClientType
            'WCF Client should NEVER get here!!!!!!!! So we want to transfer control to the server immediately!
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.RestApi

                ' For remote client types, validation, SQL and the audit all happen on the
                ' provider's side. This method only converts the provider's Boolean into a
                ' MethodResult, and the error text comes back through wcfResult.ErrorMessage.
                Dim wcfResult As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, wcfResult.ErrorMessage) = True Then
                    ' The broadcast is sent only after the provider reports success, so a failed
                    ' remote save is never announced to other users.
                    If broadCastEvents = True Then Broadcast(softAction, Me.ID) ' Send update message to all users on laptops and desktops.
                    wcfResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    wcfResult.Result = IMethodResult.MethodResultStatus.FailureNoMessage
                End If

                Return wcfResult
            Case Else
                ' SaveRecord

                ReOpenRequired = False 'Assume the best eh!!!!!
                'Validate the record!
                errors = ValidateRecord()

                ' The database checks add to the same list as ValidateRecord, so one result can
                ' report both a blank description and a duplicate code.
                ValidateRecordUsingDatabase(errors)

                ' Errors are checked before HasChanges. A record that is unchanged but invalid
                ' still fails, while an unchanged valid record returns success without touching
                ' the database.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                'Attempt to save the record

                Try

                    Dim dbCmd As DbCommand
                    ' SaveRecord passes mbIsNew as bIsInsert. This keeps the SQL that is chosen
                    ' and the direction of the timestamp parameter consistent with each other.
                    dbCmd = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' An UPDATE that matches no row means that the key or the timestamp has
                    ' changed since the record was read. ReOpenRequired tells the caller to reload
                    ' the record before trying again.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.MultiuserConcurrencyError)
                    End If

                    ' ReturnId is filled by the SELECT that follows the INSERT. Writing it into
                    ' the row means ID, and then OldId, hold the new key.
                    If mbIsNew = True Then
                        'Save the newly allocated next ID.
                        mDataRow("ContainerTypeId") = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
                    End If

                    'On the assumption that ConCurrency is used in every object, but nost every table (not every 
                    'table will have a concurrency field) check that there is something to update
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")

                    ' The audit is written before AcceptChanges, OldId and mbIsNew are updated, so
                    ' it runs while the row is still in its pre-save state.
                    SaveRecordAudit(softAction)

                    'Accept changes so that CreateUpdateDbCommand() works
                    mDataRow.AcceptChanges()

                    If broadCastEvents = True Then Broadcast(softAction, Me.ID) ' Send update message to all users on laptops and desktops.
                    ' Set oldId so that SaveRecord() works
                    OldId = Me.ID
                    ' From here on, the next save is an UPDATE keyed on OldId and checked against
                    ' the stamp that was just read back.
                    mbIsNew = False

                    result.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    ' An exception leaves mbIsNew and OldId as they were, so calling SaveRecord
                    ' again takes the same insert or update path.
                    result = New MethodResult("Error Saving Container Type", ex)
                End Try
                SaveRecord = result

        End Select
    End Function

    ''' <summary>
    ''' Remote clients delegate all of the work. Locally, checked ids that are missing cause a new
    ''' record to be created, and unchecked ids that are present are deleted. The first result that
    ''' is not Successful is returned and stops the remaining work.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.RestApi
                Dim listResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, listResult.ErrorMessage) = True Then
                    listResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    listResult.Result = IMethodResult.MethodResultStatus.FailureNoMessage
                End If
                Return listResult
            Case Else
                '
                ' If the Id in 0, then assume that a new record is required, otherwise assume that an update may be required
                '
                Dim parentObjectId As Integer = CInt(parentId)
                Dim idList As Integer
                Dim saveResult As IMethodResult

                Dim filterArgs As New FilterArguments
                With filterArgs
                    ' For each missing id, AddNew resets this instance to its defaults before
                    ' SaveRecord(False) runs. The new record therefore holds AddNew's values, and
                    ' the save broadcasts nothing.
                    For i As Integer = 0 To checkedValues.Length - 1
                        idList = CInt(checkedValues(i))
                        .ClearFilterParameters() ' Every filter
                        .Id("=") = idList
                        If RecordExists(filterArgs) = False Then
                            AddNew()
                            saveResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return saveResult
                            End If
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        idList = CInt(unCheckedValues(i))
                        .ClearFilterParameters() ' Every filter
                        .Id("=") = idList

                        ' EnforceDelete is set to True and is not reset, so it stays True on this
                        ' instance after the loop and affects later DeleteRecord calls.
                        If RecordExists(filterArgs) = True Then
                            Me.EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With
                ' This is reached only if every create and delete succeeded, including when both
                ' arrays are empty.
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The SQL is chosen by mbIsNew, while the parameter setup follows bIsInsert. A caller must
    ''' pass matching values, as SaveRecord does.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand

        Dim saveCommand As DbCommand
        If mbIsNew = True Then
            saveCommand = CreateInsertDbCommand(myDb)
        Else
            saveCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, saveCommand, bIsInsert)
        Return saveCommand
    End Function


    ''' <summary>
    ''' The key, CreatedDateTime and ConcurTimeStamp are not inserted. The database supplies the
    ''' key, and the statement reads the key and the stamp back.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim strFields As New StringBuilder

        strFields.Append("INSERT INTO [dbo].[ContainerType](")
        strFields.Append("ContainerTypeCode")
        strFields.Append(", ContainerTypeDescription")
        strFields.Append(", ISOCode")
        strFields.Append(", DeletedDate")
        strFields.Append(", CommodityCode")

        strFields.Append(") VALUES(")
        strFields.Append(" @ContainerTypeCode")
        strFields.Append(", @ContainerTypeDescription")
        strFields.Append(", @ISOCode")
        strFields.Append(", @DeletedDate")
        strFields.Append(", @CommodityCode")

        ' SCOPE_IDENTITY() gives the identity value created by this statement's INSERT. The same
        ' SELECT copies that value and the new row's stamp into the output parameters.
        strFields.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ContainerType] WHERE ContainerTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strFields.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim updateCommand As DbCommand
        Dim strFields As New StringBuilder

        strFields.Append("UPDATE [dbo].[ContainerType] SET ")
        ' The SET list comes from the base class. Its parameter names must match those added in
        ' SaveRecordDbCommandCreateAddParameters.
        strFields.Append(SaveRecordUpdateSQLGet())

        ' Matching on both the key and the stamp makes the UPDATE affect zero rows when another
        ' user has saved the row first, and SaveRecord reports that case as a concurrency error.
        strFields.Append(" WHERE ContainerTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        ' This runs even when the UPDATE matched nothing. On success it returns the refreshed
        ' stamp, which SaveRecord stores in the row.
        strFields.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ContainerType] WHERE ContainerTypeId=@WhereId")

        updateCommand = myDb.GetSqlStringCommand(strFields.ToString)
        ' OldId, rather than ID, identifies the row being updated. This is why SaveRecord sets
        ' OldId after every successful save.
        myDb.AddInParameter(updateCommand, "WhereId", DbType.Int32, OldId)
        Return updateCommand

    End Function

    ''' <summary>
    ''' The five editable columns are always sent. A DeletedDate that holds EmptyDateValue is
    ''' written as that value, not as NULL.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "ContainerTypeCode", DbType.String, ContainerTypeCode)
        myDb.AddInParameter(myDbCommand, "ContainerTypeDescription", DbType.String, ContainerTypeDescription)
        myDb.AddInParameter(myDbCommand, "ISOCode", DbType.String, IsoCode)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "CommodityCode", DbType.String, CommodityCode)

        ' The timestamp parameter is added through the SqlClient types, so myDbCommand must be a
        ' SqlCommand and the cast throws for any other provider.
        Dim ConcurTimeStampParam As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert = True Then
            ' An insert has no prior stamp, so the parameter only receives a value. An update
            ' sends the current stamp for the WHERE clause and receives the new one back.
            ConcurTimeStampParam.Direction = ParameterDirection.Output
        Else
            ConcurTimeStampParam.Direction = ParameterDirection.InputOutput
            ConcurTimeStampParam.Value = Me.ConcurTimeStamp
        End If

        ' ReturnId is an output parameter for both inserts and updates. For an update it simply
        ' echoes @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


#Region " Validate Function "
    ''' <summary>
    ''' This checks only that the code and description are present. Because the setters trim, values
    ''' made up of whitespace arrive here as "" and are reported.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.ContainerTypeCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.ContainerTypeCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.ContainerTypeDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' The duplicate check counts other rows with the same code. Editing record 7 with code "X"
    ''' counts rows where ContainerTypeCode = 'X' and ContainerTypeId &lt;&gt; 7. A new record has
    ''' Id 0, so every existing row with that code counts as a duplicate.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters() ' Every filter
            .ContainerTypeCode("=") = Me.ContainerTypeCode
            ' The rows counted also depend on any parameters left on the filter after
            ' ClearFilterParameters, which the message's note about deleted records points to.
            .Id("<>") = CInt(Me.ID)
        End With
        '
        Dim existingCount As Integer = RecordCount(filterArgs)
        '
        If existingCount > 0 Then
            ' Already exists!
            errors.Add(New ValidateRecordResult(ContainerType.FieldNames.ContainerTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' This check runs on every local save, including inserts, where OldId is 0 and the stamp
        ' is Nothing.
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(ContainerType.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub
    ''' <summary>
    ''' The check uses OldId and the stamp held in memory, so it asks whether the row as last read
    ''' or saved still carries that stamp in the database.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' Check if modified by another user...
        If "ConcurTimeStamp".Length = 0 Then Return True
        ' There is no timestamp, so it cannot be determined...
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

    ' Delete....
    '
    ' Delete Record
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' The zero guard compares with Equals against an Integer, so it matches a boxed Integer 0.
        ' A Nothing value fails here before any query runs.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotAlteredError, "Unable to delete " & ClassNameAsWords & " & record where ContainerTypeId has not been specified.")
        Dim deleteResult As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.RestApi
                deleteResult = New MethodResult()
                ' Remote deletion passes EnforceDelete along and broadcasts only when the provider
                ' reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, deleteResult.ErrorMessage) = True Then
                    If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.ObjectDelete, value) ' Send update message to all users on laptops and desktops.
                    deleteResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    deleteResult.Result = IMethodResult.MethodResultStatus.FailureNoMessage
                End If

                Return deleteResult
            Case Else
                Try

                    ' OpenRecord loads the target row into this instance and replaces whatever it
                    ' held before, so the DeletedDate tested next belongs to the record being
                    ' deleted.
                    deleteResult = OpenRecord(value)

                    ' When the record opens, its DeletedDate is earlier than the server date, and
                    ' EnforceDelete is off, the record counts as already deleted and success is
                    ' returned without deleting anything. And is not short-circuiting, so
                    ' GetServerDate is called whatever the open result was.
                    If deleteResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return deleteResult


                    ' DeleteRecordOK is called with ignoreWarnings True, so warnings never block a
                    ' local delete. Only an error message does.
                    deleteResult = DeleteRecordOK(value, True)

                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return deleteResult

                    ' DeleteChildren always succeeds in this class. Child removal goes here so
                    ' that it runs before the row itself is deleted.
                    deleteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return deleteResult

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' The number of affected rows is not checked, so deleting an id that has
                    ' already gone still reports success.
                    Using deleteCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCommand)
                    End Using

                    ' RecordIsDeleted is set before the audit and the broadcast, so both run with
                    ' the object marked as deleted.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.ObjectDelete, value) ' Send update message to all users on laptops and desktops.

                    DeleteRecord = New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch ex As Exception
                    ' A SqlException with this Number is reported through the foreign-key
                    ' constraint message rather than the raw error text.
                    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If

                    Return New MethodResult("Error Deleting 'Container Type' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function


    ''' <summary>
    ''' Remote clients get the provider's verdict along with any error and warning text it returns.
    ''' Locally the result is decided in this order: an error message, then ignoreWarnings, then a
    ''' warning message, and otherwise success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim okResult As New MethodResult(IMethodResult.MethodResultStatus.RecordNotAlteredError)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.RestApi
                Dim reslt As Boolean
                reslt = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, okResult.ErrorMessage, okResult.WarningMessage, ignoreWarnings)
                If reslt = True Then
                    okResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    okResult.Result = IMethodResult.MethodResultStatus.RecordNotAlteredError
                End If
                Return okResult

            Case Else
                Dim objName As String = Me.ClassNameAsWords
                ' okResult was created with RecordNotAlteredError, so returning it on either
                ' message branch reports that status together with the message.
                If Len(okResult.ErrorMessage) > 0 Then
                    Return okResult
                ElseIf ignoreWarnings = True Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(okResult.WarningMessage) > 0 Then
                    Return okResult
                Else
                    okResult.Result = IMethodResult.MethodResultStatus.Successful
                    Return okResult
                End If
        End Select
    End Function

    ' Bulk Delete Records
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' A separate ContainerType instance is passed to the bulk delete, so the deletes open and
        ' delete rows on that instance and this object's mDataRow is left alone.
        Return DeleteRecordsByIds(New ContainerType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Only the parameters that the FilterArguments constructor adds are present, so which rows are
    ''' deleted depends on how the base class applies that default parameter.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' If we have linked tables which are deleted with this class, then 
        ' delete the joined records here where possible
        '
        'Create filteArgs, so that all records can be deleted
        Dim filterArgs As New FilterArguments
        '
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' ContainerType has no child tables to remove, so the body just returns success. Derived
    ''' classes can override it to add child deletes.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Container Type", ex)
        End Try

    End Function

    ' Get Filter Arguments

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ' Re-Activate Record
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub

        ' A separate instance does the reopen and save, so this object's current row is neither
        ' read nor changed.
        Dim mirrorObject As New ContainerType(Me.mSysArgs, Me.mDbTransaction)

        Dim result As IMethodResult
        result = mirrorObject.OpenRecord(value)

        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' The captured time is one minute before the stored DeletedDate, so a stored 10:30 becomes
        ' 10:29. It is handed to ReActivateChildRecords, which in this class does nothing.
        Dim originalDeletedDate As DateTime = mirrorObject.DeletedDate.AddMinutes(-1)

        ' The setter also clears RecordIsDeleted on the mirror object.
        mirrorObject.DeletedDate = Constants.EmptyDateValue

        ' This is a full SaveRecord, so it still runs validation, including the duplicate-code
        ' check. If another live row now uses the same code, reactivation fails with an
        ' ApplicationException.
        result = mirrorObject.SaveRecord()

        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

    '
    ' RECORDSET METHODS
    '
    Public Function ContainerTypes() As IQueryable(Of ContainerType)
        ' A new FilterArguments carries the default DeletedDate parameter, so this list is
        ' filtered in the same way as the other default lists.
        Return ContainerTypes(New ContainerType.FilterArguments) ' Default filter arguments.
    End Function

    ''' <summary>
    ''' Each row turns into its own ContainerType sharing this object's mSysArgs and transaction. No
    ''' ORDER BY is applied, and the IQueryable wraps a list that has already been loaded, so later
    ''' query operators run in memory.
    ''' </summary>
    Private Function ContainerTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of ContainerType)
        Dim results As New List(Of ContainerType)
        '
        Dim dat As DataTable
        Dim item As ContainerType ' Instance to populate array.

        ' The columns are in the same order as FieldNames.OpenRecordSelect, so OpenRecordByDataRow
        ' finds every field it reads.
        Dim sqlListSelect As String = "SELECT  ContainerTypeId, ContainerTypeCode, ContainerTypeDescription, ISOCode, DeletedDate, CommodityCode, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ContainerType]"
        Dim orderBySql As String = String.Empty
        '
        Using command = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sqlListSelect, orderBySql)
            dat = Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, command)
        End Using
        '
        For Each dr As DataRow In dat.Rows
            item = New ContainerType(Me.mSysArgs, Me.mDbTransaction)
            item.OpenRecordByDataRow(dr)
            results.Add(item)
        Next
        Return results.ToArray.AsQueryable
    End Function
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments) ' Default filter arguments.
    End Function

    ''' <summary>
    ''' Remote clients return the provider's table straight away. Only the local path builds SQL,
    ''' and there only an empty OptionalStringArgument is accepted, while any other value throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.RestApi
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select
        Dim dat As DataTable
        '
        Dim sSelect As String
        Dim sWhere As String
        Dim sOrderBy As String
        Dim sGroupBy As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                sSelect = LIST_SQL
                sOrderBy = LIST_SQL_ORDER_BY
                sGroupBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        ' The WHERE clause is built from the same filter arguments that are also passed to
        ' CreateCommand, which keeps the two in step.
        sWhere = Data.CreateWhereFromArrayList(filterArgs)

        Using listCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
            dat = Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, listCommand)
        End Using
        ListAsDataTable = dat

    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New FilterArguments) ' Default filter arguments.
    End Function
    ''' <summary>
    ''' For the empty OptionalStringArgument the second pair of assignments decides the query: ID,
    ''' Code and Description, ordered by code ascending. Any other argument throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderBySql As String
        Dim groupByFields As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupByFields = ""
                orderBySql = ""
                selectSql = "SELECT  " & TABLE_NAME & ".ContainerTypeId As [ID], " & TABLE_NAME & ".ContainerTypeCode AS [Code] FROM " + TABLE_NAME
                orderBySql = " ORDER BY " & TABLE_NAME & ".ContainerTypeCode " & "ASC"
                selectSql = "SELECT  " & TABLE_NAME & ".ContainerTypeId As [ID], " & TABLE_NAME & ".ContainerTypeCode AS [Code], " & TABLE_NAME & ".ContainerTypeDescription AS [Description] FROM " + TABLE_NAME
                orderBySql = " ORDER BY " & TABLE_NAME & ".ContainerTypeCode " & "ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String
        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupByFields)

    End Function


    ''' <summary>
    ''' The code is the only column that must be unique. It is mapped through GetMappedFieldNames
    ''' before the table check, so the table may use a different column name.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim uniqueFields As String() = {ContainerType.FieldNames.ContainerTypeCode}

        uniqueFields = GetMappedFieldNames(uniqueFields)

        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function


    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBy As String = String.Empty
        Return Me.FetchList(filterArgs, orderBy)
    End Function
    ''' <summary>
    ''' A Nothing filter is replaced by the default arguments. Any non-Nothing filter must be a
    ''' ContainerType.FilterArguments, or the DirectCast throws.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        ' Id > 0 is always added, so a stray row with key 0 never appears. It also overwrites any
        ' Id filter the caller set using the ">" operator.
        DirectCast(filterArgs, FilterArguments).Id(">") = 0

        Dim selection, groupBy, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selection = "SELECT [dbo].[ContainerType].ContainerTypeId AS [ID], [dbo].[ContainerType].ContainerTypeCode AS [Code], [dbo].[ContainerType].ContainerTypeDescription AS [Description], [dbo].[ContainerType].ISOCode AS [ISOCode], [dbo].[ContainerType].DeletedDate AS [Deleted Date], [dbo].[ContainerType].CommodityCode AS [Commodity Code], [dbo].[ContainerType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ContainerType] "
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, selection, whereSql, orderBySql, groupBy)

    End Function



    ' Must be overriden in derived classes manually...
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        ' Locally no fetch name is recognised, so every name throws, and the message includes the
        ' runtime type name. Remote clients have the provider handle the name.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.RestApi
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                        ' Here is a derived very simple example!!!! Override in derived class if 
                        ' more than one dataset is required from the object.

                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Locally every method name is rejected: errmsg gets the name and type and the method returns
    ''' False rather than throwing. Remote clients get the provider's answer.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.RestApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        ' Here is a derived very simple example!!!! Override in derived class if 
                        ' more than one dataset is required from the object.
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' This follows the same pattern for DataSet payloads. Locally every fetch name is rejected
    ''' through errMsg and False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Wcf, ISystemArguments.ClientTypeIndex.RestApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    Public Function ListAsContainerTypes() As List(Of ContainerType)
        ' This passes Nothing as the filter, unlike ContainerTypes, which passes a new
        ' FilterArguments carrying the default DeletedDate parameter.
        Return ListAsContainerTypes(Nothing)
    End Function
    ''' <summary>
    ''' The rows are turned into objects exactly as ContainerTypes does, but they are returned as a
    ''' List, and the SQL is not ordered.
    ''' </summary>
    Private Function ListAsContainerTypes(filterArgs As IFilterArguments) As List(Of ContainerType)
        Dim results As New List(Of ContainerType)
        '
        Dim dat As DataTable
        Dim item As ContainerType ' Instance to populate array.
        '
        Dim selectFields As String = "SELECT  ContainerTypeId, ContainerTypeCode, ContainerTypeDescription, ISOCode, DeletedDate, CommodityCode, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ContainerType]"
        Dim orderBySql As String = String.Empty
        '


        Using command = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, selectFields, orderBySql)
            dat = Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, command)
        End Using
        '
        For Each dr As DataRow In dat.Rows
            item = New ContainerType(Me.mSysArgs, Me.mDbTransaction)
            item.OpenRecordByDataRow(dr)
            results.Add(item)
        Next
        Return results
    End Function
    ' OTHER RECORDSET METHODS
    Public Function ContainerTypesByDeletedDate(value As Date) As IQueryable(Of ContainerType)
        ' The filter starts with the constructor's default parameter, and this adds DeletedDate >=
        ' value on top. The same pattern is repeated for the list, table, combo and count variants
        ' below.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ContainerTypes(filterArgs)
    End Function
    ''' <summary>
    ''' This goes through ListAsDataTable, so remote clients get this DeletedDate filter applied on
    ''' the provider side.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function


    ''' <summary>
    ''' This uses the private list overload, so the rows come back as loaded ContainerType objects
    ''' rather than a DataTable.
    ''' </summary>
    Public Function ListAsContainerTypesByDeletedDate(value As Date) As List(Of ContainerType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsContainerTypes(filterArgs)
    End Function

    ''' <summary>
    ''' The combo list keeps its default columns and code ordering, and is filtered to DeletedDate
    ''' &gt;= value.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The count uses the same DeletedDate &gt;= value filter as the list variants, so it matches
    ''' the number of rows they return.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#Region "FilterArguments dataclass"
    ''' <summary>
    ''' The filter properties are indexed by an operator that defaults to "=". For example,
    ''' filter.Id("&lt;&gt;") = 7 records the condition ContainerTypeId &lt;&gt; 7 on
    ''' [dbo].[ContainerType], and the getters return the column's value or the default given, such
    ''' as 0 or "".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Constructors"
        Public Sub New()
            ' Every instance begins with this DeletedDate parameter, so callers that do not call
            ' ClearFilterParameters query with it applied.
            AddDefaultDeletedDateParameter(TABLE_NAME, ContainerType.FieldNames.DeletedDate)
        End Sub
#End Region
#Region "Id Property"

        ''' <summary>
        ''' The operator affects only the setter. The getter reads back the stored value for the
        ''' column whatever operator was used.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, ContainerType.FieldNames.ContainerTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, ContainerType.FieldNames.ContainerTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region
#Region "Code Property"
        Public Property ContainerTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, ContainerType.FieldNames.ContainerTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, ContainerType.FieldNames.ContainerTypeCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region
#Region "Description Property"
        Public Property ContainerTypeDescription(Optional arithOperator As String = "=") As String

            Get
                Return GetFilterValue(Of String)(TABLE_NAME, ContainerType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, ContainerType.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

#End Region
#Region "ISO Code Property"
        Public Property IsoCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, ContainerType.FieldNames.IsoCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, ContainerType.FieldNames.IsoCode, DbType.String, value, arithOperator)
            End Set
        End Property

#End Region
#Region "Deleted Date Property"
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, ContainerType.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, ContainerType.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This sets a from and to range on DeletedDate through the base helper, instead of a
        ''' single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, ContainerType.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

#End Region
#Region "Commodity Code Property"
        Public Property CommodityCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, ContainerType.FieldNames.CommodityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, ContainerType.FieldNames.CommodityCode, DbType.String, value, arithOperator)
            End Set
        End Property


#End Region

#Region "Created Date Time Property"
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date

            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, ContainerType.FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, ContainerType.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, ContainerType.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

#End Region
#Region "Concur Time Stamp Property"
        ''' <summary>
        ''' A Byte() filter lets IsTimeStampCurrent compare the stored stamp with the one held in
        ''' memory.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, ContainerType.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, ContainerType.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property


#End Region

    End Class
#End Region

    ''' <summary>
    ''' These names must match the column names in mDataTableInit, in the SQL strings and in
    ''' GetPropertysFieldName. Id and ContainerTypeId both name the key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ContainerTypeId"
        Public Const ContainerTypeId As String = "ContainerTypeId"
        Public Const ContainerTypeCode As String = "ContainerTypeCode"
        Public Const ContainerTypeDescription As String = "ContainerTypeDescription"
        Public Const IsoCode As String = "ISOCode"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CommodityCode As String = "CommodityCode"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' The column list and its order are the same as the SELECTs used by ContainerTypes and
        ''' ListAsContainerTypes.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ContainerTypeId, ContainerTypeCode, ContainerTypeDescription, ISOCode, DeletedDate, CommodityCode, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ContainerType]"

        ''' <summary>
        ''' The names are returned in the same order as the columns added by mDataTableInit.
        ''' InitDataRow and GetFieldNames use this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {ContainerType.FieldNames.ContainerTypeId, ContainerType.FieldNames.ContainerTypeCode, ContainerType.FieldNames.ContainerTypeDescription, ContainerType.FieldNames.IsoCode, ContainerType.FieldNames.DeletedDate, ContainerType.FieldNames.CommodityCode, ContainerType.FieldNames.CreatedDateTime, ContainerType.FieldNames.ConcurTimeStamp}
        End Function
    End Class

#Region " Each class which inheriots from BaseBusinessClass must implement this method "
    Public Overrides Function GetOpenRecordSelect() As String
        Return ContainerType.FieldNames.OpenRecordSelect
    End Function
#End Region

#Region " Each class which inheriots from BaseBusinessClass must implement these methods "
    ''' <summary>
    ''' The getter flattens the row into a dictionary. The setter is the reverse, and it then
    ''' derives the object state from the copied values.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' NewData is called only when no row exists yet, so a dictionary applied to a loaded
            ' object overwrites fields in the current row.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' A key of 0 makes the next SaveRecord insert. Any other key makes it update the row
            ' found through OldId.
            mbIsNew = (CInt(mDataRow("ContainerTypeId")) = 0)
            RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property
#End Region

    Public Sub New()
    End Sub
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' ClassNameAsWords supplies the readable name used in messages such as DeleteRecord's error
    ''' text. UsesDeletedDate marks this class as one that keeps a DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
    ''' <summary>
    ''' The column defaults give AddNew and NewRow values that do not fail when read: 0 for the key,
    ''' "" for the strings, and EmptyDateValue for DeletedDate.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable()
        With mDataTable
            .Columns.Add(New DataColumn(FieldNames.ContainerTypeId, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.ContainerTypeCode, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.ContainerTypeDescription, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.IsoCode, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.CommodityCode, GetType(String)) With {.DefaultValue = ""})
            ' CreatedDateTime has no default and stays DBNull until a date is set. The
            ' CreatedDateTime getter maps that DBNull to Date.MinValue.
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})

        End With
    End Sub


End Class
