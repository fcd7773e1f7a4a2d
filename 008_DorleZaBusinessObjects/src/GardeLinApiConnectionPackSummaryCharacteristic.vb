Imports System.Text
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces


<DataContract()>
Public Class GardeLinApiConnectionPackSummaryCharacteristic
    Inherits BaseBusinessClass
    Implements ICharacteristicValue

    ''' <summary>
    ''' This name is the foreign-key column, the SQL parameter name, the display and find
    ''' member, and the parent field name all at once. Changing it changes every one of these.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "GardeLinApiConnectionId"
    Public Const ClassNameToText As String = "GardeLin Api Connection Pack Summary Characteristic"
    Public Const TABLE_NAME As String = "[dbo].[GardeLinApiConnectionPackSummaryCharacteristic]"


    ''' <summary>
    ''' This is read only by ValidateRecordUsingDatabase, and only for new records.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' A WHERE built from the filter is placed between this SELECT and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT GardeLinApiConnectionPackSummaryCharacteristicId, GardeLinApiConnectionId As [GardeLin Api Connection] FROM [dbo].[GardeLinApiConnectionPackSummaryCharacteristic]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY GardeLinApiConnectionId"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Members are matched by name. Only the names listed here can appear in filter
    ''' expressions, and any other member, including UniqueParentId and CharacteristicValue,
    ''' throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name

            Case "ID"
                GetPropertysFieldName = "GardeLinApiConnectionPackSummaryCharacteristicId"
            Case DISPLAY_FIELDNAME
                GetPropertysFieldName = DISPLAY_FIELDNAME
            Case "CharacteristicTypeId"
                GetPropertysFieldName = "CharacteristicTypeId"
            Case "DeletedDate"
                GetPropertysFieldName = "DeletedDate"
            Case "CreatedDateTime"
                GetPropertysFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                GetPropertysFieldName = "ConcurTimeStamp"
            Case "CharacteristicValues"
                GetPropertysFieldName = "CharacteristicValues"

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function


#Region " iCharacteristic Interface "

    ''' <summary>
    ''' This value is kept only in memory. It is not in the data row and is never saved.
    ''' FromDate and ToDate below are kept the same way.
    ''' </summary>
    Public Property CharacteristicParentId As Integer Implements ICharacteristicValue.CharacteristicParentId

    Public ReadOnly Property SysArgs As ISystemArguments Implements ICharacteristicValue.SysArgs
        Get
            Return MyBase.SysArgs
        End Get
    End Property

    Public ReadOnly Property IsNew As Boolean Implements ICharacteristicValue.IsNew
        Get
            Return MyBase.IsNew
        End Get
    End Property

    ''' <summary>
    ''' The ids and CharacteristicValue are two views of the same CharacteristicValues column.
    ''' </summary>
    Public Property CharacteristicValueIds As List(Of Object) Implements ICharacteristicValue.CharacteristicValueIds
        Get
            Try
                ' The column holds the chosen values as a comma-separated list of integers,
                ' for example "3,7,12", which becomes {3, 7, 12} boxed as Object. An empty
                ' string, a DBNull or any part that is not an integer makes the whole parse
                ' fail, and the caller gets an empty list rather than an exception.
                Dim result = CStr(mDataRow("CharacteristicValues")).Split(","c).Select(Function(charValue) CInt(charValue)).Cast(Of Object).ToList
                Return result
            Catch ex As Exception
            End Try
            Return New List(Of Object)
        End Get
        Set(value As List(Of Object))
            Try
                ' This writes the same column that CharacteristicValue exposes, so setting the
                ' ids replaces whatever text was there. CharacteristicValue's trimming is not
                ' applied on this path.
                mDataRow("CharacteristicValues") = String.Join(",", value)
            Catch ex As Exception
                ' If the join fails, the column is set to an empty string. That reads back as
                ' an empty list, and ValidateRecord rejects it as unspecified.
                mDataRow("CharacteristicValues") = ""
            End Try

        End Set
    End Property

    Public ReadOnly Property FormDescription As String Implements ICharacteristicValue.FormDescription
        Get
            Return "GardeLin API Connection Pack Summary Characteristic Edit"
        End Get
    End Property

    Public ReadOnly Property LabelDescription As String Implements ICharacteristicValue.LabelDescription
        Get
            Return "GardeLin Api Connection"
        End Get
    End Property

    Public ReadOnly Property SohCharacteristicFieldName As String Implements ICharacteristicValue.SohCharacteristicFieldName
        Get
            Return "CharacteristicTypeId"
        End Get
    End Property

    Public ReadOnly Property CharacteristicValueFieldName As String Implements ICharacteristicValue.CharacteristicValueFieldName
        Get
            Return "CharacteristicValues"
        End Get
    End Property

    Public ReadOnly Property ParentFieldName As String Implements ICharacteristicValue.ParentFieldName
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#End Region

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property


    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' Building the text reads both foreign-key properties, which can open records from the
    ''' database. It throws ApplicationException if either cannot be opened, and so does
    ''' ToString.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim c As New StringBuilder
            If c.Length > 0 Then c.Append(", ")
            c.Append(GardeLinApiConnection.UniqueDescription)
            If c.Length > 0 Then c.Append(", ")
            c.Append(CharacteristicType.UniqueDescription)


            Return c.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "GardeLinApiConnectionPackSummaryCharacteristicId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "GardeLinApiConnectionPackSummaryCharacteristicId"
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


    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property


#Region " Foreign Key Reference Fields "

    Private _gardeLinApiConnection As GardeLinApiConnection
    Public ReadOnly Property GardeLinApiConnection As GardeLinApiConnection
        Get
            If _gardeLinApiConnection Is Nothing Then
                ' The parent is loaded lazily and cached. It is reopened only when its ID
                ' differs from UniqueParentId, so reading the property repeatedly does not
                ' query each time.
                _gardeLinApiConnection = New GardeLinApiConnection(mSysArgs, mDbTransaction)
                _gardeLinApiConnection.AddNew()
            End If
            With _gardeLinApiConnection
                If CInt(.ID) <> UniqueParentId Then
                    ' -1 is the column default for the connection key, so an unset parent
                    ' gives a blank new record rather than an OpenRecord(-1) call.
                    If UniqueParentId = -1 Then
                        .AddNew()
                    Else
                        Dim callResult As IMethodResult = .OpenRecord(UniqueParentId)
                        If callResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next access tries
                            ' to open the record again instead of returning a half-loaded
                            ' object.
                            _gardeLinApiConnection = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & callResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _gardeLinApiConnection
        End Get
    End Property
    Private _characteristicType As CharacteristicType
    Public ReadOnly Property CharacteristicType As CharacteristicType
        Get
            If _characteristicType Is Nothing Then
                ' This follows the same pattern as GardeLinApiConnection. However, the type
                ' column defaults to 0, not -1, so the AddNew branch below is taken only when
                ' -1 has been set explicitly.
                _characteristicType = New CharacteristicType(mSysArgs, mDbTransaction)
                _characteristicType.AddNew()
            End If
            With _characteristicType
                If CInt(.ID) <> CharacteristicTypeId Then
                    If CharacteristicTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim callResult As IMethodResult = .OpenRecord(CharacteristicTypeId)
                        If callResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _characteristicType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & callResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _characteristicType
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Add a new record.
    ''' </summary>
    ''' <remarks>
    ''' Any code added here will be executed after the base classes code has been executed.
    ''' </remarks> 
    Public Overrides Sub AddNew()

        ' The whole row is replaced by a fresh one with column defaults. Values set before
        ' AddNew are lost. The empty deleted date marks the new record as active.
        mbIsNew = True
        OldId = 0 'reset oldId value
        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Create a clone of the current data object
    ''' </summary>
    ''' <remarks>
    '''  Used to create another instance of the current data object and populate the non-unique data]
    ''' fields from the values within this instance.
    ''' </remarks>
    ''' 
    Public Overrides Sub Clone()
        ' All field values, including ConcurTimeStamp, are kept. Only the key and OldId are
        ' reset, so the next save inserts a copy with the same connection, type and values.
        mbIsNew = True
        OldId = 0 'reset oldId value
        mDataRow("GardeLinApiConnectionPackSummaryCharacteristicId") = 0 'reset primary key value
    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' Test if a record already exists on the database.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull is treated as not found. Any other value must convert with CInt, or this
        ' throws.
        If IsDBNull(value) Then Return False
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(fa)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance supplies a blank row with this table's column defaults, which
        ' the base copies into the given row.
        Dim newDataRow As DataRow = New GardeLinApiConnectionPackSummaryCharacteristic(mSysArgs, mDbTransaction).mDataTable.NewRow
        Me.InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Used to create a temp table in the database
    ''' </summary>
    ''' <remarks>A temp table copes the structure of this data object</remarks>
    ''' 
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

#Region " Open Record Functions "

    ''' <summary>
    ''' Locates and opens the record as identified by the filter arguments.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Locates and opens the record as identified by the value argument.
    ''' </summary>
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' A key of 0 is rejected before querying. CInt(Nothing) is also 0, so Nothing fails
        ' the same way.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(fa)
    End Function

    Public Function OpenRecordByGardeLinApiConnectionIdCharacteristicTypeId(ByVal gardeLinApiConnectionId As Integer, ByVal characteristicTypeId As Integer) As IMethodResult
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            .GardeLinApiConnectionId = gardeLinApiConnectionId
            .CharacteristicTypeId = characteristicTypeId
        End With
        Return OpenRecordByFilterArguments(fa)
    End Function
#End Region

    Public Function RecordExistsForGardeLinApiConnectionIdCharacteristicTypeId(ByVal gardeLinApiConnectionId As Integer, ByVal characteristicTypeId As Integer) As Boolean
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            .GardeLinApiConnectionId = gardeLinApiConnectionId
            .CharacteristicTypeId = characteristicTypeId
        End With
        Return RecordExists(fa)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The parent type name decides which side the fixed parentId is on. With
    ''' "GardeLinApiConnection", each checked id is a characteristic type. With
    ''' "CharacteristicType", each checked id is a connection.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            ' Data-access-layer clients pass the whole operation to DalvaVanProvider, and none
            ' of the loops below run.
            Case ISystemArguments.ClientTypeIndex.MSSQLWithDataAccessLayer, ISystemArguments.ClientTypeIndex.PostgreSQLWithDataAccessLayer

                Dim result As New MethodResult
                With result
                    With mSysArgs.DalvaVanProvider
                        If .SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) = True Then
                            result.Result = IMethodResult.MethodResultStatus.Success
                        Else
                            result.Result = IMethodResult.MethodResultStatus.Failure
                        End If

                    End With

                End With
                Return result

            Case Else

                Dim parentKey As Integer
                Dim chkId As Integer
                Dim unChkId As Integer

                'convert to integers
                parentKey = parentId

                Dim fa As New FilterArguments
                With fa
                    For i As Integer = 0 To checkedValues.Length - 1
                        chkId = checkedValues(i)
                        .ClearFilterParameters()
                        Select Case parentObjectTypeName
                            Case "GardeLinApiConnection"
                                .GardeLinApiConnectionId = parentKey
                                .CharacteristicTypeId = chkId

                            Case "CharacteristicType"
                                .CharacteristicTypeId = parentKey
                                .GardeLinApiConnectionId = chkId

                        End Select

                        ' A link is inserted only when no matching row exists, so rechecking
                        ' an item already present adds no duplicate. Me is reused for each
                        ' insert, so afterwards it holds the last record saved.
                        If RecordExists(fa) = False Then
                            Me.AddNew()
                            Me.UniqueParentId = .GardeLinApiConnectionId
                            Me.CharacteristicTypeId = .CharacteristicTypeId
                            Dim callResult As IMethodResult = Me.SaveRecord(False)
                            ' The first failure stops the loop. Rows already inserted stay
                            ' unless the caller rolls back mDbTransaction.
                            If callResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return callResult
                            End If
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        unChkId = unCheckedValues(i)
                        .ClearFilterParameters()

                        Select Case parentObjectTypeName
                            Case "GardeLinApiConnection"
                                .GardeLinApiConnectionId = parentKey
                                .CharacteristicTypeId = unChkId

                            Case "CharacteristicType"
                                .CharacteristicTypeId = parentKey
                                .GardeLinApiConnectionId = unChkId

                        End Select

                        If RecordExists(fa) = True Then
                            ' EnforceDelete is set on Me and is not reset here. It stays set
                            ' for later deletes made through this instance.
                            Me.EnforceDelete = True
                            Dim callResult As IMethodResult = Me.DeleteRecordsByFilterArguments(fa, False, True)
                            If callResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return callResult
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select
    End Function

#Region " Save Record "

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand
        ' The INSERT or UPDATE choice follows mbIsNew, while bIsInsert only decides the
        ' timestamp parameter's direction. SaveRecord passes mbIsNew for both, so they agree.
        ' A caller passing a different flag would pair an UPDATE with an output-only
        ' timestamp.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand

    End Function
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim s As New StringBuilder
        s.Append("INSERT INTO " & TABLE_NAME & "(")
        s.Append(DISPLAY_FIELDNAME)
        s.Append(", CharacteristicTypeId")
        s.Append(", DeletedDate")
        s.Append(", CharacteristicValues")
        s.Append(") VALUES(")
        s.Append(" @GardeLinApiConnectionId")
        s.Append(", @CharacteristicTypeId")
        s.Append(", @DeletedDate")
        s.Append(", @CharacteristicValues")
        ' SCOPE_IDENTITY returns the identity generated in this batch's scope. Reading
        ' ConcurTimeStamp back in the same batch gives the caller the value that its next
        ' update must match. CreatedDateTime is not in the column list, so the Date.Now set in
        ' AddNew is never written by this insert.
        s.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp" &
                          " FROM " & TABLE_NAME & " WHERE GardeLinApiConnectionPackSummaryCharacteristicId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(s.ToString)
    End Function

    ''' <summary>
    ''' Override the default Create Update Db Command function.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim s As New StringBuilder
        s.Append("UPDATE " & TABLE_NAME & " SET ")
        s.Append(SaveRecordUpdateSQLGet())
        ' The row is matched on both the key it was loaded with (OldId) and its
        ' ConcurTimeStamp. If another user saved in between, the timestamp differs and the
        ' update touches no row. The trailing SELECT returns the row's current timestamp
        ' through the InputOutput parameter.
        s.Append(" WHERE GardeLinApiConnectionPackSummaryCharacteristicId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        s.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp" &
                      " FROM " & TABLE_NAME & " WHERE GardeLinApiConnectionPackSummaryCharacteristicId=@WhereId")
        Dim result As DbCommand = myDb.GetSqlStringCommand(s.ToString)
        ' OldId, not ID, identifies the row to update. A record whose ID was changed in memory
        ' still updates the row it was opened from.
        myDb.AddInParameter(result, "WhereId", DbType.Int32, OldId)
        Return result
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, UniqueParentId)
        myDb.AddInParameter(myDbCommand, "CharacteristicTypeId", DbType.Int32, CharacteristicTypeId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The value comes through CharacteristicValue, so it is already trimmed.
        myDb.AddInParameter(myDbCommand, "CharacteristicValues", DbType.String, CharacteristicValue)
        ' The command is cast directly to SqlCommand to add a fixed-size binary parameter. Any
        ' provider other than SqlClient fails here with InvalidCastException.
        Dim concurTimeStampParam As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is only read back. On update its current value is sent for
        ' the WHERE comparison and then overwritten with the new one.
        If bIsInsert Then
            concurTimeStampParam.Direction = ParameterDirection.Output
        Else
            concurTimeStampParam.Direction = ParameterDirection.InputOutput
            concurTimeStampParam.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
#End Region

#Region " Validate Record "


    ''' <summary>
    ''' Test if a record already exists on the database.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' The database check is skipped only when SkipDbUniquesness is set and the record is
        ' new. An existing record is always checked, whatever the flag.
        If Not (SkipDbUniquesness And IsNew) Then
            Dim fa As New FilterArguments
            With fa
                .GardeLinApiConnectionId = UniqueParentId
                .CharacteristicTypeId = CharacteristicTypeId
                ' The record's own key is excluded, so resaving it does not count itself.
                ' Example: if row 10 holds connection 5 with type 2, saving row 10 counts 0. A
                ' new record with the same pair has ID 0, counts 1 and is rejected.
                .Id("<>") = CInt(ID)
            End With
            Dim numRecords As Integer
            Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, fa, "SELECT COUNT(GardeLinApiConnectionPackSummaryCharacteristicId) AS Tally FROM " & TABLE_NAME & " ")
                numRecords = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
            End Using
            If numRecords > 0 Then
                errors.Add(New ValidateRecordResult("GardeLinApiConnectionPackSummaryCharacteristicId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If


        ' This runs for new records too, using OldId, which AddNew and Clone reset to 0.
        If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

    End Sub

    ''' <summary>
    ''' Tests if the ConcurrencyTimeStamp value matches the database
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim fa As New FilterArguments
        With fa
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(fa)
    End Function

#End Region


#Region " Delete Record Functions "

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches a boxed Integer zero.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where GardeLinApiConnectionPackSummaryCharacteristicId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MSSQLWithDataAccessLayer, ISystemArguments.ClientTypeIndex.PostgreSQLWithDataAccessLayer
                Dim result As New MethodResult
                With result
                    With mSysArgs.DalvaVanProvider
                        If .DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) = True Then
                            ' The broadcast uses the value passed in, as the local branch below does.
                            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                            result.Result = IMethodResult.MethodResultStatus.Success
                        Else
                            result.Result = IMethodResult.MethodResultStatus.Failure
                        End If
                    End With
                End With
                Return result

            Case Else
                Try
                    Dim result As IMethodResult = OpenRecord(value)

                    ' The local branch opens the record first, because DeletedDate and the
                    ' checks that follow read the loaded row.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    'Application can specify if the delete action is allowed or not. Typicaly for child records
                    result = DeleteRecordOK(value, True)

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    'The following code is generated dependent on the FOREIGN KEY constraints which where found in the SQL Server database at design time.
                    'Any relationships created after the code was generated and compiled will not be implemented within the following delete process.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    Dim fa As New FilterArguments
                    With fa
                        .ClearFilterParameters()
                        .Id = CInt(value)
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(fa)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                        ' RecordIsDeleted, the audit and the broadcast follow the delete
                        ' command, so a delete that throws is never audited or broadcast.
                        RecordIsDeleted = True

                        'Audit the deletion of this record
                        DeleteRecordAudit()

                        'Broad cast this event for anyone that is interested
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End With
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' One specific SqlException error code is turned into the shared
                    ' foreign-key message. Every other failure is returned with the generic
                    ' text and the exception attached.
                    If TypeOf (ex) Is SqlClient.SqlException Then
                        'Did it fail because of a foreign key constraint
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'GardeLin Api Connection Pack Summary Characteristic' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Verify if this record can be deleted. Can be overridden within the class file to add custom rules to the delete test.
    ''' </summary>
    ''' <remarks>
    ''' Any code added here will be executed after the base classes code has been executed.
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        'At this point the record has been found. Some basic tests can be done (If the appln specifically set the 'OK To Delete' flag to false [eg Container Layout is currently assigned to open orders])
        'There may be many other such basic tests.
        Dim callResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MSSQLWithDataAccessLayer, ISystemArguments.ClientTypeIndex.PostgreSQLWithDataAccessLayer
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, callResult.ErrorMessage, callResult.WarningMessage, ignoreWarnings) Then
                    callResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    callResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return callResult

            ' In the local branch the result starts as Failed with no messages. With
            ' ignoreWarnings, or with no warning, it returns Success, so nothing in this class
            ' blocks a delete.
            Case Else
                'Get name of this class (with spaces) to display within any error or warning message returned
                Dim className = ClassNameAsWords

                'If error exists then return with result
                If Len(callResult.ErrorMessage) > 0 Then Return callResult
                If ignoreWarnings = True Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    If Len(callResult.WarningMessage) > 0 Then Return callResult
                    callResult.Result = IMethodResult.MethodResultStatus.Success
                End If

                Return callResult
        End Select

    End Function


    ''' <summary>
    ''' Delete many records from a supplied array list
    ''' </summary>

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New GardeLinApiConnectionPackSummaryCharacteristic(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' This uses only the constructor's default deleted-date parameter, without broadcasting or
    ''' ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#Region " Child Records "

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' There are no child tables to process, so this always returns Success.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for GardeLin Api Connection Pack Summary Characteristic", ex)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Used to delete multiple records that match a criteria (can mass delete records in one step without having to open/delete seperatly)
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        ' The constructor adds a deleted-date parameter by default. With EnforceDelete set, it
        ' is cleared so only the key filter added by the caller applies.
        Dim filterArgs As New FilterArguments
        If EnforceDelete = True Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Function DeleteRecordsByGardeLinApiConnectionId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fa As FilterArguments = GetDeleteFilterArguments()
        fa.GardeLinApiConnectionId = value
        Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByCharacteristicTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fa As FilterArguments = GetDeleteFilterArguments()
        fa.CharacteristicTypeId = value
        Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        ' A separate instance does the work, so this object's row and flags are unchanged.
        Dim record As New GardeLinApiConnectionPackSummaryCharacteristic(mSysArgs, mDbTransaction)
        Dim callResult As IMethodResult = record.OpenRecord(value)
        ' A failed open or save throws InvalidOperationException instead of returning a
        ' result, so children are not reactivated after a failed save.
        If callResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(callResult.ErrorMessage)
        ' Example: a record deleted at 10:15 passes 10:14 to ReActivateChildRecords.
        Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)    'Minus 1 makes record perfect match
        record.DeletedDate = Constants.EmptyDateValue
        callResult = record.SaveRecord()
        If callResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(callResult.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' There are no child records, so nothing is reactivated.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region


#Region " Fetch List / Fetch Lookup List "

    Public Overloads Function GardeLinApiConnectionPackSummaryCharacteristics() As IQueryable(Of GardeLinApiConnectionPackSummaryCharacteristic)
        Return GardeLinApiConnectionPackSummaryCharacteristics(New GardeLinApiConnectionPackSummaryCharacteristic.FilterArguments)
    End Function
    ''' <summary>
    ''' Every column is selected with no ordering, and each row is loaded into its own instance
    ''' sharing this transaction. The array is wrapped with AsQueryable, so further query
    ''' operators run in memory, not in SQL.
    ''' </summary>
    Private Overloads Function GardeLinApiConnectionPackSummaryCharacteristics(ByVal filterArgs As IFilterArguments) As IQueryable(Of GardeLinApiConnectionPackSummaryCharacteristic)
        Dim tmpCol As New List(Of GardeLinApiConnectionPackSummaryCharacteristic)
        Dim elm As GardeLinApiConnectionPackSummaryCharacteristic
        'Create an SQL command object reference for passing into the Data Access Block query call
        'The function identifies the SQL for the interigation proccess so this can be tighlt controlled by the function
        Dim sqlCommand As String = FieldNames.OpenRecordSelect
        Dim sqlOrderByColumns As String = String.Empty
        Dim resultTable As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlCommand, sqlOrderByColumns)
            resultTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In resultTable.Rows
            elm = New GardeLinApiConnectionPackSummaryCharacteristic(mSysArgs, mDbTransaction)
            elm.OpenRecordByDataRow(row)
            tmpCol.Add(elm)
        Next
        Return tmpCol.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Returns a collection containing details of all GardeLin Api Connection Pack Summary Characteristic records that satisify the filter argument values.
    ''' </summary>
    ''' <seealso cref="T:Torvovia.Core.Data.FilterArguments">Filter Arguments</seealso>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New GardeLinApiConnectionPackSummaryCharacteristic.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MSSQLWithDataAccessLayer, ISystemArguments.ClientTypeIndex.PostgreSQLWithDataAccessLayer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                '    OptionalStringArgument allows different Select Sql Statements to be used
                Dim selectSQL1 As String
                Dim selectSQL2 As String
                Dim selectSQL3 As String
                ' Only an empty OptionalStringArgument is supported, and anything else throws
                ' NotImplementedException. In Visual Basic a Nothing string compares equal to
                ' "", so Nothing also takes this branch.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSQL1 = LIST_SQL
                        selectSQL2 = LIST_SQL_ORDER_BY
                        selectSQL3 = ""
                    Case Else
                        Throw (New NotImplementedException("filterArgs.OptionalStringArgument not supported."))
                End Select

                ' The WHERE text is built from the same filter arguments that CreateCommand
                ' receives, so it sits between the select and the ORDER BY.
                Dim selectWhereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

                Dim resultTable As DataTable
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL1, selectWhereSQL, selectSQL2, selectSQL3)
                    resultTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
                Return resultTable
        End Select
    End Function

    ''' <summary>
    ''' Creates the data used for combo box list
    ''' </summary>
    ''' <seealso cref="T:Torvovia.Core.Data.FilterArguments">Filter Arguments</seealso>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New GardeLinApiConnectionPackSummaryCharacteristic.FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        'This function will list but not open as object

        'Here you also have an oppertunity to adjust the conditions to best suit the needs of your client.

        'OptionalStringArgument allows different Select Sql Statements to be used
        Dim selectSQL As String
        Dim orderBySQL As String
        Dim leftJoinSQL As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                leftJoinSQL = ""
                orderBySQL = ""
                ' LEFT OUTER JOIN keeps link rows whose connection row is missing, and they
                ' show a null display text. Rows are ordered by the connection URL shown in
                ' the combo.
                selectSQL = "SELECT " & _
                            " [dbo].[GardeLinApiConnectionPackSummaryCharacteristic].GardeLinApiConnectionPackSummaryCharacteristicId As [ID], " & _
                            "[dbo].[GardeLinApiConnection].GardeLinApiUrl AS [GardeLin Api Connection] " & _
                                    "FROM [dbo].[GardeLinApiConnectionPackSummaryCharacteristic] " & _
                                    " LEFT OUTER JOIN [dbo].[GardeLinApiConnection] " & _
                                    "ON [dbo].[GardeLinApiConnectionPackSummaryCharacteristic].GardeLinApiConnectionId = [dbo].[GardeLinApiConnection].GardeLinApiConnectionId"
                orderBySQL = " ORDER BY dbo.GardeLinApiConnection.GardeLinApiUrl ASC"
            Case Else
                Throw (New NotImplementedException("filterArgs.OptionalStringArgument not supported."))
        End Select

        'Create a where clause based on the Filter Argument values
        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderBySQL, leftJoinSQL)

    End Function
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' The connection and characteristic type pair is the uniqueness rule, the same pair
        ' that ValidateRecordUsingDatabase counts in the database.
        Dim uniqueFields() As String = {DISPLAY_FIELDNAME, "CharacteristicTypeId"}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New GardeLinApiConnectionPackSummaryCharacteristic.FilterArguments
        End If

        'OptionalStringArgument allows different Select Sql Statements to be used
        Dim selectSQL As String
        Dim leftJoinSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = "SELECT [dbo].[GardeLinApiConnectionPackSummaryCharacteristic].GardeLinApiConnectionPackSummaryCharacteristicId AS [ID], " _
              & "dbo.GardeLinApiConnection.GardeLinApiConnectionId, " _
              & "dbo.GardeLinApiConnection.GardeLinApiUrl AS [GardeLin Api Connection], " _
              & "dbo.CharacteristicType.CharacteristicTypeId, " _
              & "dbo.CharacteristicType.CharacteristicTypeDescription AS [Characteristic Type], " _
              & "[dbo].[GardeLinApiConnectionPackSummaryCharacteristic].DeletedDate AS [Deleted Date], " _
              & "[dbo].[GardeLinApiConnectionPackSummaryCharacteristic].ConcurTimeStamp AS [Concur Time Stamp]" _
              & ", [dbo].[GardeLinApiConnectionPackSummaryCharacteristic].CharacteristicValues AS [Characteristic Values]" _
              & " FROM [dbo].[GardeLinApiConnectionPackSummaryCharacteristic] " _
              & " INNER JOIN dbo.GardeLinApiConnection ON [dbo].[GardeLinApiConnectionPackSummaryCharacteristic].[GardeLinApiConnectionId] = dbo.GardeLinApiConnection.[GardeLinApiConnectionId]" _
              & " INNER JOIN dbo.CharacteristicType ON [dbo].[GardeLinApiConnectionPackSummaryCharacteristic].[CharacteristicTypeId] = dbo.CharacteristicType.[CharacteristicTypeId]"
                leftJoinSql = ""
                ' The INNER JOINs drop any link row whose connection or characteristic type
                ' row is missing. The codes column is produced by a database function from the
                ' type id and the stored comma-separated values.
                selectSQL = "SELECT [dbo].[GardeLinApiConnectionPackSummaryCharacteristic].GardeLinApiConnectionPackSummaryCharacteristicId AS [ID], " _
               & "[dbo].[GardeLinApiConnection].GardeLinApiConnectionId, " _
               & "[dbo].[GardeLinApiConnection].GardeLinApiUrl AS [GardeLin Api Connection], " _
               & "[dbo].[CharacteristicType].CharacteristicTypeId, " _
               & "[dbo].[CharacteristicType].CharacteristicTypeDescription AS [Characteristic Type], " _
               & "[dbo].fnGetCharacteristicValueDescription([CharacteristicType].CharacteristicTypeId, CharacteristicValues) AS [Characteristic Code(s)], " _
               & "[dbo].[GardeLinApiConnectionPackSummaryCharacteristic].DeletedDate AS [Deleted Date], " _
               & "[dbo].[GardeLinApiConnectionPackSummaryCharacteristic].ConcurTimeStamp AS [Concur Time Stamp]" _
                   & " FROM [dbo].[GardeLinApiConnectionPackSummaryCharacteristic] " _
                   & " INNER JOIN dbo.[GardeLinApiConnection] ON [dbo].[GardeLinApiConnectionPackSummaryCharacteristic].[GardeLinApiConnectionId] = dbo.[GardeLinApiConnection].[GardeLinApiConnectionId]" _
                   & " INNER JOIN dbo.[CharacteristicType] ON [dbo].[GardeLinApiConnectionPackSummaryCharacteristic].[CharacteristicTypeId] = dbo.[CharacteristicType].[CharacteristicTypeId]"

            Case Else
                Throw (New NotImplementedException("filterArgs.OptionalStringArgument not supported."))
        End Select

        'Create a where clause based on the Filter Argument values
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

        ' The ORDER BY comes only from the caller. The single-argument overload passes an
        ' empty string, so rows come back unordered.
        Return FetchList(filterArgs, selectSQL, whereSql, orderBySql, leftJoinSql)
    End Function


    ''' <summary>
    ''' Return a DataSet associated with the given fetchName
    ''' </summary>
    ''' <seealso cref="T:Torvovia.Core.Data.FilterArguments">Filter Arguments</seealso>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MSSQLWithDataAccessLayer, ISystemArguments.ClientTypeIndex.PostgreSQLWithDataAccessLayer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        'Bad Name
                        Throw (New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name))
                End Select
        End Select
    End Function


    ''' <summary>
    ''' Performs the function of the first parameter as passed using WinSock
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MSSQLWithDataAccessLayer, ISystemArguments.ClientTypeIndex.PostgreSQLWithDataAccessLayer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Perform the function of the first parameter as passed using WinSock.  Result is passed back in the DataSet.
    ''' </summary>
    ''' <seealso cref="T:Torvovia.Core.Data.FilterArguments">Filter Arguments</seealso>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MSSQLWithDataAccessLayer, ISystemArguments.ClientTypeIndex.PostgreSQLWithDataAccessLayer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select

        End Select
    End Function

#Region " Getting a List of Class Objects "

    Public Overloads Function ListAsGardeLinApiConnectionPackSummaryCharacteristics() As List(Of GardeLinApiConnectionPackSummaryCharacteristic)
        Return ListAsGardeLinApiConnectionPackSummaryCharacteristics(Nothing)
    End Function
    Private Overloads Function ListAsGardeLinApiConnectionPackSummaryCharacteristics(ByVal filterArgs As IFilterArguments) As List(Of GardeLinApiConnectionPackSummaryCharacteristic)
        Dim tmpCol As New List(Of GardeLinApiConnectionPackSummaryCharacteristic)
        Dim elm As GardeLinApiConnectionPackSummaryCharacteristic
        'Create an SQL command object reference for passing into the Data Access Block query call
        'The function identifies the SQL for the interigation proccess so this can be tighlt controlled by the function
        Dim sqlCommand As String = FieldNames.OpenRecordSelect
        Dim sqlOrderByColumns As String = String.Empty
        Dim resultTable As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlCommand, sqlOrderByColumns)
            resultTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In resultTable.Rows
            elm = New GardeLinApiConnectionPackSummaryCharacteristic(mSysArgs, mDbTransaction)
            elm.OpenRecordByDataRow(row)
            tmpCol.Add(elm)
        Next
        Return tmpCol
    End Function

    ''' <summary>
    ''' Return a collection of GardeLin Api Connection Pack Summary Characteristic objects that matches the filter criteria.
    ''' </summary>
    ''' <remarks>
    ''' Only main data is returned. Foreign key objects are not fetched.
    ''' </remarks>
    Public Function ListAsGardeLinApiConnectionPackSummaryCharacteristicsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of GardeLinApiConnectionPackSummaryCharacteristic)
        ' Only the named properties are fetched, so other fields keep their column defaults in
        ' each returned object.
        Dim tmpCol As New List(Of GardeLinApiConnectionPackSummaryCharacteristic)
        'Create an SQL command object reference for passing into the Data Access Block query call
        'The function identifies the SQL for the interigation proccess so this can be tighlt controlled by the function
        Dim tmpDataTable As DataTable = CType(FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each row As DataRow In tmpDataTable.Rows
            Dim elm As New GardeLinApiConnectionPackSummaryCharacteristic(mSysArgs, mDbTransaction)
            elm.OpenRecordByDataRow(row)
            tmpCol.Add(elm)
        Next
        Return tmpCol
    End Function

#End Region

#End Region

#Region " Optimised Queries "

#Region " GardeLinApiConnectionId "

    ''' <summary>
    ''' Returns a collection containing details of all GardeLin Api Connection Pack Summary Characteristic records where 
    ''' GardeLinApiConnectionId equals value.
    ''' </summary>
    Public Function GardeLinApiConnectionPackSummaryCharacteristicsByGardeLinApiConnectionId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of GardeLinApiConnectionPackSummaryCharacteristic)
        Dim fa As New FilterArguments
        ' This keeps rows whose DeletedDate is on or after the given date. The other optimised
        ' queries and record counts below apply the same condition.
        fa.DeletedDate(">=") = deletedDate
        fa.GardeLinApiConnectionId = value
        Return GardeLinApiConnectionPackSummaryCharacteristics(fa)
    End Function

    ''' <summary>
    ''' Returns a collection containing details of all GardeLin Api Connection Pack Summary Characteristic records where 
    ''' GardeLinApiConnectionId equals value.
    ''' </summary>
    ''' <seealso cref="T:Torvovia.Core.Data.FilterArguments">Filter Arguments</seealso>
    Public Function ListAsDataTableByGardeLinApiConnectionId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.GardeLinApiConnectionId = value
        Return ListAsDataTable(fa)
    End Function

    ''' <summary>
    ''' Return a collection of GardeLin Api Connection Pack Summary Characteristic objects where GardeLinApiConnectionId equals value.
    ''' </summary>
    Public Function ListAsGardeLinApiConnectionPackSummaryCharacteristicsByGardeLinApiConnectionId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of GardeLinApiConnectionPackSummaryCharacteristic)
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.GardeLinApiConnectionId = value
        Return ListAsGardeLinApiConnectionPackSummaryCharacteristics(fa)
    End Function

    ''' <summary>
    ''' Returns a collection of data used to populate a combo list control where GardeLinApiConnectionId equals value.
    ''' </summary>
    ''' <seealso cref="T:Torvovia.Core.Data.FilterArguments">Filter Arguments</seealso>
    Public Function FetchListForComboControlByGardeLinApiConnectionId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.GardeLinApiConnectionId = value
        Return FetchListForComboControl(fa)
    End Function

#End Region

#Region " CharacteristicTypeId "

    ''' <summary>
    ''' Returns a collection containing details of all GardeLin Api Connection Pack Summary Characteristic records where 
    ''' CharacteristicTypeId equals value.
    ''' </summary>
    Public Function GardeLinApiConnectionPackSummaryCharacteristicsByCharacteristicTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of GardeLinApiConnectionPackSummaryCharacteristic)
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.CharacteristicTypeId = value
        Return GardeLinApiConnectionPackSummaryCharacteristics(fa)
    End Function

    ''' <summary>
    ''' Returns a collection containing details of all GardeLin Api Connection Pack Summary Characteristic records where 
    ''' CharacteristicTypeId equals value.
    ''' </summary>
    ''' <seealso cref="T:Torvovia.Core.Data.FilterArguments">Filter Arguments</seealso>
    Public Function ListAsDataTableByCharacteristicTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.CharacteristicTypeId = value
        Return ListAsDataTable(fa)
    End Function

    ''' <summary>
    ''' Return a collection of GardeLin Api Connection Pack Summary Characteristic objects where CharacteristicTypeId equals value.
    ''' </summary>
    Public Function ListAsGardeLinApiConnectionPackSummaryCharacteristicsByCharacteristicTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of GardeLinApiConnectionPackSummaryCharacteristic)
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.CharacteristicTypeId = value
        Return ListAsGardeLinApiConnectionPackSummaryCharacteristics(fa)
    End Function

    ''' <summary>
    ''' Returns a collection of data used to populate a combo list control where CharacteristicTypeId equals value.
    ''' </summary>
    ''' <seealso cref="T:Torvovia.Core.Data.FilterArguments">Filter Arguments</seealso>
    Public Function FetchListForComboControlByCharacteristicTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.CharacteristicTypeId = value
        Return FetchListForComboControl(fa)
    End Function

#End Region

#Region " DeletedDate "

    ''' <summary>
    ''' Returns a collection containing details of all GardeLin Api Connection Pack Summary Characteristic records where 
    ''' DeletedDate is greater than or equal to the value.
    ''' </summary>
    Public Function GardeLinApiConnectionPackSummaryCharacteristicsByDeletedDate(ByVal value As DateTime) As IQueryable(Of GardeLinApiConnectionPackSummaryCharacteristic)
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return GardeLinApiConnectionPackSummaryCharacteristics(fa)
    End Function

    ''' <summary>
    ''' Returns a collection containing details of all GardeLin Api Connection Pack Summary Characteristic records where 
    ''' DeletedDate is greater than or equal to the value.
    ''' </summary>
    ''' <seealso cref="T:Torvovia.Core.Data.FilterArguments">Filter Arguments</seealso>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return ListAsDataTable(fa)
    End Function

    ''' <summary>
    ''' Return a collection of GardeLin Api Connection Pack Summary Characteristic objects where DeletedDate is greater than or
    ''' equal to the value.
    ''' </summary>
    Public Function ListAsGardeLinApiConnectionPackSummaryCharacteristicsByDeletedDate(ByVal value As Date) As List(Of GardeLinApiConnectionPackSummaryCharacteristic)
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return ListAsGardeLinApiConnectionPackSummaryCharacteristics(fa)
    End Function

    ''' <summary>
    ''' Returns a collection of data used to populate a combo list control where DeletedDate is greater than or equal to the value.
    ''' </summary>
    ''' <seealso cref="T:Torvovia.Core.Data.FilterArguments">Filter Arguments</seealso>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return FetchListForComboControl(fa)
    End Function

#End Region

#End Region

#Region " Record Counts "

    'Get Record Counts for each Optimised Search Criteria
    'Can be used to warn the user that a large fetch will happen when using this criteria
    Public Function RecordCountByGardeLinApiConnectionId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.GardeLinApiConnectionId = value
        Return RecordCount(fa)
    End Function

    Public Function RecordCountByCharacteristicTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = deletedDate
        fa.CharacteristicTypeId = value
        Return RecordCount(fa)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim fa As New FilterArguments
        fa.DeletedDate(">=") = value
        Return RecordCount(fa)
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
    ''' Routine called by New to add extra initialisation or common code.
    ''' </summary>
    ''' <remarks>         
    ''' Any code added here will be executed after the base classes code has been executed.
    ''' </remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' Delete and open error messages use this text through ClassNameAsWords.
        Me.ClassNameAsWords = ClassNameToText
        ' Marks the table as using a DeletedDate column, which the delete and list code of the
        ' base class reads.
        Me.UsesDeletedDate = True 'Add Deleted Date to this class table.
    End Sub


#End Region


#Region "Public Properties"

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' The new-record flag and the deleted flag are derived from the loaded values. A
            ' key of 0 means the next save inserts, and any deleted date other than the empty
            ' constant marks the record as deleted.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is taken from the loaded key so that a later update targets this row.
            OldId = ID
            mbIsNew = CInt(mDataRow("GardeLinApiConnectionPackSummaryCharacteristicId")) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property


    Protected Overrides Sub mDataTableInit()
        'This function is called within DataSupport.vb to create a memory table of the same structure as the database
        'The order of the following must be ordinal position (order as in database).
        'To view the database order, open the database, expand the table and then right click and select design.
        'The order you see is the order it should be in here. Long column name may be widen within the database
        'to see the full name.

        mDataTable = New DataTable
        With mDataTable
            'Create each column object ([dbo].[GardeLinApiConnectionPackSummaryCharacteristic]) 
            With .Columns.Add("GardeLinApiConnectionPackSummaryCharacteristicId", GetType(Integer)) 'Primary key column 
                ' Key 0 means not yet saved. AddNew, Clone and the RecordData setter all rely
                ' on this value.
                .DefaultValue = 0
            End With
            With .Columns.Add(DISPLAY_FIELDNAME, GetType(Integer))
                ' -1 is the "no parent" value that the GardeLinApiConnection property checks
                ' for.
                .DefaultValue = -1
            End With
            With .Columns.Add("CharacteristicTypeId", GetType(Integer))
                .DefaultValue = 0
            End With
            With .Columns.Add("DeletedDate", GetType(DateTime))
                .DefaultValue = Constants.EmptyDateValue
            End With
            .Columns.Add("CreatedDateTime", GetType(DateTime))
            'Timestamp is set to null so insert sql statment formats correctly for SQL Server 2008 R2 as it raises error if column is binary
            With .Columns.Add("ConcurTimeStamp", GetType(Byte()))
                ' A null default keeps the binary column out of the value until the database
                ' supplies one.
                .DefaultValue = Nothing
            End With
            With .Columns.Add("CharacteristicValues", GetType(String))
                .DefaultValue = ""
            End With
        End With
    End Sub

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, the same value as an unsaved record.
            If IsDBNull(mDataRow("GardeLinApiConnectionPackSummaryCharacteristicId")) Then Return 0
            Return mDataRow("GardeLinApiConnectionPackSummaryCharacteristicId")
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("GardeLinApiConnectionPackSummaryCharacteristicId") = DBNull.Value
            Else
                mDataRow("GardeLinApiConnectionPackSummaryCharacteristicId") = Value
            End If
        End Set
    End Property


#Region "Data Object Fields"


    ''' <summary>
    ''' The attributes give the UI and data provider the column, label, required rule and the
    ''' drop-down used to pick the connection.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "GardeLinApiConnectionId")>
    <DisplayName("GardeLin Api Connection")>
    <Required(ErrorMessage:="GardeLin Api Connection is required")>
    <UIHint("DDLGardeLinApiConnections")>
    <RadListFilter(True, 0)>
    Public Property UniqueParentId() As Integer
        Get
            ' This property maps to the GardeLinApiConnectionId column. Filters and SQL use
            ' that column name, not this property's name.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property


    '''<summary>
    '''[optional]
    '''</summary>
    Public Property CharacteristicTypeId() As Integer Implements ICharacteristicValue.CharacteristicTypeId
        Get
            Return CInt(mDataRow("CharacteristicTypeId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow("CharacteristicTypeId") = Value
        End Set
    End Property

    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' Nothing for a Date is Date.MinValue, and it is stored as the empty constant.
            ' RecordIsDeleted is kept in step with the stored value.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A DBNull value returns Nothing, which for Date is Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) = True Then Return Nothing
            Return CDate(mDataRow("CreatedDateTime"))
        End Get
    End Property
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) = True Then Return Nothing
            Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "CharacteristicValues")>
    <DisplayName("Characteristic Values")>
    <Required(ErrorMessage:="Characteristic Values is required")>
    <DataType(DataType.MultilineText)>
    Public Property CharacteristicValue() As String
        Get
            ' CStr of a DBNull column throws InvalidCastException. The column default of ""
            ' avoids this for rows built in memory.
            Return CStr(mDataRow("CharacteristicValues"))
        End Get
        Set(ByVal Value As String)
            ' Trim of Nothing returns an empty string, so the column never holds Nothing from
            ' this setter.
            mDataRow("CharacteristicValues") = Trim(Value)
        End Set
    End Property


#End Region


#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Save the data from the data object to the Db.
    ''' </summary>

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        'Set Result to failure
        Dim callResult As IMethodResult = New MethodResult
        ' The event type is fixed before the save, because mbIsNew becomes False once the
        ' insert succeeds.
        Dim eventType As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eventType = IObjectEvents.zalbeRexAction.Add
        Else
            eventType = IObjectEvents.zalbeRexAction.Update
        End If
        ' Data-access-layer clients hand the whole save to DalvaVanProvider. ValidateRecord,
        ' the uniqueness check, the audit and AcceptChanges in the local branch are not run on
        ' that path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.MSSQLWithDataAccessLayer, ISystemArguments.ClientTypeIndex.PostgreSQLWithDataAccessLayer
                Dim result As New MethodResult
                With result
                    With mSysArgs.DalvaVanProvider
                        If .SaveRecordData(Me, result.ErrorMessage) = True Then
                            ' The event is broadcast only after the provider reports success.
                            If broadCastEvents Then Broadcast(eventType, ID)
                            result.Result = IMethodResult.MethodResultStatus.Success
                        Else
                            result.Result = IMethodResult.MethodResultStatus.Failure
                        End If

                    End With
                End With
                Return result

            Case Else

                ' This is cleared on every local save, so a stale flag from an earlier
                ' concurrency failure does not outlive the next attempt.
                ReOpenRequired = False

                'Do validation before save
                Dim errors As List(Of IValidateRecordResult)
                'Validate Record
                errors = ValidateRecord()

                'Validate Record Uniquness.
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then Return New MethodResult(errors)

                'Object may have already been saved. Is this save due to something else has change in the object or within the child objects?
                If HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Try

                    'Get the Stored Proc command object. The following function will call to generate it if this is the first time of calling. 
                    'Get stored procerdure as we may have to updae the ConcurTimeStamp column value within the database as a result
                    'of the save action.
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    'Execute the stored proc
                    Dim rowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

                    ' When the optimistic concurrency WHERE matches no row, nothing was
                    ' written. ReOpenRequired tells the caller to reload before trying again.
                    ' The identity, timestamp and OldId are left as they were.
                    If rowsAffected = 0 Then
                        'The record may have been changed or deleted by another 
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.MayHaveBeenUpdated)
                    End If

                    ' The new key comes from SCOPE_IDENTITY in the insert batch. It is copied
                    ' back only for inserts, because an update returns @WhereId, which is
                    ' already the key.
                    If mbIsNew Then mDataRow("GardeLinApiConnectionPackSummaryCharacteristicId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    ' The timestamp is refreshed after every successful write. Without it, the
                    ' next update would send the old value, match no row and be reported as
                    ' MayHaveBeenUpdated.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

                    SaveRecordAudit(eventType)

                    ' AcceptChanges runs after the audit and before the flags are reset. From
                    ' here HasChanges reports False, so an immediate second save returns
                    ' Success without touching the database.
                    mDataRow.AcceptChanges()

                    'Trace the fact that this data object has been updated (added, edited or deleted)
                    'Call function to record this change
                    If broadCastEvents Then Broadcast(eventType, ID)
                    ' OldId and mbIsNew change only after a successful write. If any earlier
                    ' step fails, the object stays new and a retry inserts again, or stays
                    ' keyed to the same OldId and a retry updates again.
                    OldId = ID
                    mbIsNew = False
                    callResult.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    callResult = New MethodResult("Error Saving GardeLin Api Connection Pack Summary Characteristic", ex)
                End Try

                Return callResult
        End Select

    End Function

#End Region


#Region " Properties End User "

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region " Characteristic Processing Properties "

    Public Property FromDate As Date Implements ICharacteristicValue.FromDate
    Public Property ToDate As Date Implements ICharacteristicValue.ToDate
    Public ReadOnly Property FromDateFieldName As String Implements ICharacteristicValue.FromDateFieldName
        Get
            Return "FromDate"
        End Get
    End Property

    Public ReadOnly Property ToDateFieldName As String Implements ICharacteristicValue.ToDateFieldName
        Get
            Return "ToDate"
        End Get
    End Property

    Public ReadOnly Property CharacteristicPriorityValue As Integer Implements ICharacteristicValue.CharacteristicPriorityValue
        Get
            Throw New NotImplementedException()
        End Get
    End Property

#End Region


#Region " Validation "

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' The connection column defaults to -1, so any value below 1 is rejected for it.
        ' Only 0 is rejected for the characteristic type.
        If UniqueParentId <= 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "GardeLin Api Connection must be specified."))
        End If

        If CharacteristicTypeId = 0 Then
            errors.Add(New ValidateRecordResult("CharacteristicTypeId", "Characteristic Type must be specified."))
        End If

        ' A value of only spaces is trimmed to empty by the setter and so fails here too.
        If String.IsNullOrEmpty(CharacteristicValue) Then
            errors.Add(New ValidateRecordResult("CharacteristicValues", "Characteristic Values must be specified."))
        End If

        Return errors
    End Function

#End Region


#Region " Filter Arguments "

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every new filter carries the default deleted-date parameter. Callers that need other
        ''' rows must clear it or set DeletedDate themselves.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            'Add any specific filter parameters here
            'NOTE: Deleted Date filter is automatically added
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

#Region "Data Object Fields"

        ''' <summary>
        ''' The optional operator builds the comparison. For example, .Id("&lt;&gt;") = 10
        ''' filters to rows whose key is not 10.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GardeLinApiConnectionPackSummaryCharacteristicId")
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "GardeLinApiConnectionPackSummaryCharacteristicId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property GardeLinApiConnectionId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property CharacteristicTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CharacteristicTypeId")
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "CharacteristicTypeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate")
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime")
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp")
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property CharacteristicValues(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CharacteristicValues")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "CharacteristicValues", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property


#End Region

    End Class

#End Region

#Region " List Of Field Names "

    Public Class FieldNames

#Region "Table Data Field Names"

        Public Const Id As String = "GardeLinApiConnectionPackSummaryCharacteristicId"
        Public Const GardeLinApiConnectionPackSummaryCharacteristicId As String = "GardeLinApiConnectionPackSummaryCharacteristicId"
        Public Const GardeLinApiConnectionId As String = "GardeLinApiConnectionId"
        Public Const CharacteristicTypeId As String = "CharacteristicTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CharacteristicValues As String = "CharacteristicValues"

#End Region

#Region "Select SQL"

        ''' <summary>
        ''' Defines the table and the column order.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  GardeLinApiConnectionPackSummaryCharacteristicId, " _
                                                        & "GardeLinApiConnectionId, " _
                                                        & "CharacteristicTypeId, " _
                                                        & "DeletedDate, " _
                                                        & "CreatedDateTime, " _
                                                    & "ConcurTimeStamp" _
                                                    & ", CharacteristicValues" _
                                                    & " FROM " & TABLE_NAME

#End Region

        Public Shared Function ToArray() As String()
            ' The order must match the column order in mDataTableInit and OpenRecordSelect,
            ' because InitDataRow and GetFieldNames copy columns by this list.
            Return New String() {"GardeLinApiConnectionPackSummaryCharacteristicId", "GardeLinApiConnectionId", CharacteristicTypeId, DeletedDate, CreatedDateTime, ConcurTimeStamp, CharacteristicValues}
        End Function
    End Class

#End Region

End Class
