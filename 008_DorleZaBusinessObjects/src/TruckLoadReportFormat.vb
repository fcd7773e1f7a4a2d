Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports DorleZa.Interfaces
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

''' <summary>
''' Business object for one TruckLoadReportFormat row: a code, a description, a DeletedDate, a
''' created time and a concurrency timestamp. Local clients use SQL here; programming-interface and
''' web clients go through DalvaVanProvider.
''' </summary>
<DataContract()>
Public Class TruckLoadReportFormat
    Inherits BaseBusinessClass

#Region " Class Specific Constants "

    ''' <summary>
    ''' Also used as the DataTable column name, the filter field and the description SQL parameter
    ''' name. Changing it changes all three.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "TruckLoadReportFormatDescription"
    Public Const ClassNameToText As String = "Truck Load Report Format"

    ''' <summary>
    ''' Used as the key for filters and property attributes. The SQL strings in this class write the
    ''' table name out separately.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[TruckLoadReportFormat]"
    Public SkipDbUniquesness As Boolean

#End Region

#Region "Enumerations"

    Public Enum TruckLoadReportFormatIndex
        Undefined = 0
        DefaultFormat = 1
        NorreroManifest = 2
    End Enum

#End Region

#Region " Private Members "

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region " SQL "

    ''' <summary>
    ''' The aliases become the column names of the returned DataTable.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TruckLoadReportFormatId, TruckLoadReportFormatCode As [Truck Load Report Format Code], TruckLoadReportFormatDescription As [Truck Load Report Format Description] FROM [dbo].[TruckLoadReportFormat]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TruckLoadReportFormatDescription"

#End Region

#Region " Interface "

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New TruckLoadReportFormat.FilterArguments()
    End Function

#Region " Property Specific Options "

    ''' <summary>
    ''' Only these property names can be used in filter expressions. "ID" maps to the id column, and
    ''' any other name throws NotSupportedException.
    ''' </summary>
    Public Shared Overloads Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return TruckLoadReportFormat.FieldNames.TruckLoadReportFormatId
            Case TruckLoadReportFormat.FieldNames.TruckLoadReportFormatCode
                Return TruckLoadReportFormat.FieldNames.TruckLoadReportFormatCode
            Case TruckLoadReportFormat.DISPLAY_FIELDNAME
                Return TruckLoadReportFormat.DISPLAY_FIELDNAME
            Case TruckLoadReportFormat.FieldNames.DeletedDate
                Return TruckLoadReportFormat.FieldNames.DeletedDate
            Case TruckLoadReportFormat.FieldNames.CreatedDateTime
                Return TruckLoadReportFormat.FieldNames.CreatedDateTime
            Case TruckLoadReportFormat.FieldNames.ConcurTimeStamp
                Return TruckLoadReportFormat.FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#End Region

#Region " Functions "

#Region " Common "

#Region " ToString "

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' ToString returns this, so wherever the object is shown as text it shows the code.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim str As New System.Text.StringBuilder

            If str.Length > 0 Then str.Append(", ")
            str.Append(Me.TruckLoadReportFormatCode)

            Return str.ToString
        End Get
    End Property

#End Region

#Region " Key Values "

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return TruckLoadReportFormat.FieldNames.TruckLoadReportFormatCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return TruckLoadReportFormat.FieldNames.TruckLoadReportFormatId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return TruckLoadReportFormat.FieldNames.TruckLoadReportFormatId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return TruckLoadReportFormat.DISPLAY_FIELDNAME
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

#End Region

#End Region

#Region " Properties "

#Region " ID"

    'Base classes transparently handle members with other names as datasource fields.
    '
    'If you need the member to have a specific name (i.e. not to chime with the 
    'underlying data storage system then name the storage field and handle it here

    ''' <summary>
    ''' Sets or gets the value for the ID field in the TruckLoadReportFormat table.
    ''' </summary>
    ''' <value>Sets the ID field in the TruckLoadReportFormat table.</value>
    ''' <returns>Returns the ID field in the TruckLoadReportFormat table.</returns>
    Public Overrides Property ID() As Object
        Get
            ' Returns 0 for an unsaved row, so callers can test for 0 rather than DBNull.
            If IsDBNull(mDataRow("TruckLoadReportFormatId")) Then
                Return 0
            End If
            Return mDataRow("TruckLoadReportFormatId")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("TruckLoadReportFormatId") = DBNull.Value
            Else
                mDataRow("TruckLoadReportFormatId") = value
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Sets or gets the value for the TruckLoadReportFormatCode field in the TruckLoadReportFormat table.
    ''' </summary>
    ''' <value>Sets the TruckLoadReportFormatCode field in the TruckLoadReportFormat table.</value>
    ''' <returns>Returns the TruckLoadReportFormatCode field in the TruckLoadReportFormat table.</returns>
    <System.ComponentModel.DisplayName("Code")>
    <RadPropertyKey(TruckLoadReportFormat.TABLE_NAME, FieldNames.TruckLoadReportFormatCode)>
    <StringLength(20)>
    <Required(ErrorMessage:="Code is required")>
    Public Property TruckLoadReportFormatCode() As String
        Get
            Return CType(mDataRow(FieldNames.TruckLoadReportFormatCode), String)
        End Get
        Set(ByVal Value As String)
            ' Stored trimmed, so " AB " and "AB" save as the same code and clash in the duplicate
            ' check. VB Trim of Nothing gives "", which ValidateRecord then rejects as missing.
            mDataRow(FieldNames.TruckLoadReportFormatCode) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Sets or gets the value for the TruckLoadReportFormatDescription field in the TruckLoadReportFormat table.
    ''' </summary>
    ''' <value>Sets the TruckLoadReportFormatDescription field in the TruckLoadReportFormat table.</value>
    ''' <returns>Returns the TruckLoadReportFormatDescription field in the TruckLoadReportFormat table.</returns>
    <System.ComponentModel.DisplayName("Description")>
    <RadPropertyKey(TruckLoadReportFormat.TABLE_NAME, TruckLoadReportFormat.DISPLAY_FIELDNAME)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property TruckLoadReportFormatDescription() As String
        Get
            Return CType(mDataRow(TruckLoadReportFormat.DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            ' Trimmed for the same reason as the code; a null value becomes "" and fails
            ' validation.
            mDataRow(TruckLoadReportFormat.DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Sets or gets the value for the DeletedDate field in the TruckLoadReportFormat table.
    ''' </summary>
    ''' <value>Sets the DeletedDate field in the TruckLoadReportFormat table.</value>
    ''' <returns>Returns the DeletedDate field in the TruckLoadReportFormat table.</returns>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey(TruckLoadReportFormat.TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' CDate cannot convert DBNull. The getter relies on the column default and AddNew
            ' keeping the field filled.
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As Date)
            ' A Date left as Nothing is Date.MinValue. It is stored as EmptyDateValue, the value
            ' this class treats as "not deleted".
            If Value = Nothing Then
                Value = EmptyDateValue
            End If

            ' RecordIsDeleted always follows the stored value, so assigning any date other than
            ' EmptyDateValue marks the record deleted.
            RecordIsDeleted = (Value <> EmptyDateValue)

            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets the value for the CreatedDateTime field in the TruckLoadReportFormat table.
    ''' </summary>
    ''' <returns>Returns the CreatedDateTime field in the TruckLoadReportFormat table.</returns>
    <System.ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey(TruckLoadReportFormat.TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so this returns Nothing (Date.MinValue) until AddNew or a
            ' load fills it.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            End If

            Return CDate(mDataRow(FieldNames.CreatedDateTime))
        End Get
    End Property

    ''' <summary>
    ''' Sets or gets the value for the ConcurTimeStamp field in the TruckLoadReportFormat table.
    ''' </summary>
    ''' <value>Sets the ConcurTimeStamp field in the TruckLoadReportFormat table.</value>
    ''' <returns>Returns the ConcurTimeStamp field in the TruckLoadReportFormat table.</returns>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TruckLoadReportFormat.TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Null for a record that has never been saved; only a save or load supplies a stamp.
            If IsDBNull(MyBase.mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return CType(MyBase.mDataRow(TruckLoadReportFormat.FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal Value As Byte())
            MyBase.mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

#End Region

#Region " Methods "

#Region " DB Methods "

    ''' <summary>
    ''' Add New row to the datatable.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True

        OldId = 0 'Because an update has occured
        ' A new record starts undeleted and has no update key, so no stale OldId can reach an
        ' UPDATE.
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        mDataRow(FieldNames.CreatedDateTime) = Date.Now

        ' Set explicitly so the DeletedDate getter never meets DBNull and the record reads as not
        ' deleted.
        mDataRow(FieldNames.DeletedDate) = EmptyDateValue
    End Sub

    ''' <summary>
    ''' The id is reset to 0 and the record marked new, so the next SaveRecord inserts a copy. The
    ''' copy keeps the original's code, so the duplicate-code check fails until the code is changed.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0 'Because an update has occured

        mDataRow(FieldNames.TruckLoadReportFormatId) = 0
    End Sub

#Region " RecordExists"

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    '''<summary>This function is nothing more than a public utility passthrough for RecordExists.</summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without querying.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New TruckLoadReportFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function
#End Region

#Region  " InitDataRow "

    ''' <summary>
    ''' Init a Data Row from the parse data row and force values to non DBBull values.
    ''' </summary>
    ''' <param name="dataRow">Input : DataRow with values.
    ''' Ouput : Data Row with values forced to nonDBBull values.</param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A new instance supplies a blank row from its own table, so the column defaults set in
        ' mDataTableInit act as the template.
        MyBase.InitDataRow(dataRow, New TruckLoadReportFormat(mSysArgs, mDbTransaction).mDataTable.NewRow(), FieldNames.ToArray)
    End Sub

#End Region

#Region " OpenRecord "

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return TruckLoadReportFormat.FieldNames.ToArray
    End Function

    ''' <summary>This function is nothing more than a public utility passthrough for OpenRecord.</summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt of Nothing is 0, so a missing id is caught here too. An id of 0 returns a
        ' dataBaseError result instead of querying.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.dataBaseError, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New TruckLoadReportFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region

#Region " OpenRecordByTruckLoadReportFormatCode "

    Public Function OpenRecordByTruckLoadReportFormatCode(ByVal truckLoadReportFormatCode As String) As IMethodResult

        Dim filterArgs As New TruckLoadReportFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TruckLoadReportFormatCode = truckLoadReportFormatCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

#End Region

#Region " RecordExistsForTruckLoadReportFormatCode "

    Public Function RecordExistsForTruckLoadReportFormatCode(ByVal truckLoadReportFormatCode As String) As Boolean

        Dim filterArgs As New TruckLoadReportFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TruckLoadReportFormatCode = truckLoadReportFormatCode
        End With
        Return RecordExists(filterArgs)

    End Function

#End Region
#Region " SaveRecord "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves a single record. For local clients it validates, skips the write when nothing changed,
    ''' runs the insert or update, then stores the returned id and timestamp.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult()
        Dim soft_action As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            soft_action = IObjectEvents.zalbeRexAction.add
        Else
            soft_action = IObjectEvents.zalbeRexAction.update
        End If

        ' Programming-interface and web clients hand the whole save to DalvaVanProvider. None of
        ' the validation, change check, audit or timestamp handling below runs in this process for
        ' them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UseProgrammingInterfaces, ISystemArguments.ClientTypeIndex.Web
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(soft_action, ID)
                    result.Result = IMethodResult.MethodResultStatus.success
                Else
                    result.Result = IMethodResult.MethodResultStatus.fail
                End If
                Return result
                '******************************************************************************************

            Case Else
        End Select

        ReOpenRequired = False

        ' Both validations run before the change check. An unchanged record whose code now clashes
        ' still fails, and the database check runs even when nothing was edited.
        Dim errors = ValidateRecord()  ' object based validation
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' When nothing changed, the method reports success without writing, auditing or
        ' broadcasting.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.success)
        End If

        Try
            ' all OK so lets try and save
            Dim cmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim affectedRecords = ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)

            ' Check for success
            If affectedRecords = 0 Then
                ' Zero rows means the timestamp no longer matched. ReOpenRequired tells the caller
                ' to reload before trying again.
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.concurrencyerror)
            Else
                ' This must run before mbIsNew is reset below, because only an insert returns a
                ' new id to copy into the row.
                If mbIsNew Then mDataRow(FieldNames.TruckLoadReportFormatId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))

                If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")

                SaveRecordAudit(soft_action)
                ' The audit is written first, because AcceptChanges clears the row's
                ' pending-change state.
                mDataRow.AcceptChanges()
                If broadCastEvents Then Broadcast(soft_action, ID)

                ' After this, the next update and the timestamp check use the id that was just
                ' saved.
                OldId = ID 'Because an update has occured
                mbIsNew = False

                result.Result = IMethodResult.MethodResultStatus.success
            End If

        Catch ex As Exception
            result = New MethodResult("Error Saving Truck Load Report Format", ex)
        End Try

        Return result
    End Function

#End Region

#Region " SaveCheckedListData "

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UseProgrammingInterfaces, ISystemArguments.ClientTypeIndex.Web
                Dim result As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.success
                Else
                    result.Result = IMethodResult.MethodResultStatus.fail
                End If
                Return result
                '******************************************************************************************

            Case Else
        End Select

        Dim checkedItemId As Integer
        Dim parentIdInt As Integer = parentId
        Dim filterArguments As New TruckLoadReportFormat.FilterArguments

        With filterArguments
            For i As Integer = 0 To checkedValues.Length - 1
                checkedItemId = checkedValues(i)
                .ClearFilterParameters()
                If Not RecordExists(filterArguments) Then 'Then need to add it
                    AddNew()
                    Dim res = SaveRecord(False)
                    If res.Result <> IMethodResult.MethodResultStatus.success Then Return res
                End If
            Next

            For i As Integer = 0 To unCheckedValues.Length - 1
                checkedItemId = unCheckedValues(i)
                .ClearFilterParameters()
                .Id = checkedItemId

                If RecordExists(filterArguments) Then
                    EnforceDelete = True
                    Dim res = DeleteRecordsByFilterArguments(filterArguments, False, True)
                    If res.Result <> IMethodResult.MethodResultStatus.success Then Return res
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.success)

    End Function

#End Region

#Region " SaveRecordDbCommandCreate "

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand

        ' The command is chosen by mbIsNew, but the parameters are shaped by bIsInsert. Both must
        ' agree; SaveRecord passes mbIsNew for both.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function

#Region " CreateInsertDBCommand "

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sbSql As New StringBuilder

        sbSql.Append("INSERT INTO [dbo].[TruckLoadReportFormat](")
        sbSql.Append(FieldNames.TruckLoadReportFormatCode)
        sbSql.Append(", " & FieldNames.TruckLoadReportFormatDescription)
        sbSql.Append(", " & FieldNames.DeletedDate)
        sbSql.Append(") VALUES(")
        sbSql.Append(" @" & FieldNames.TruckLoadReportFormatCode)
        sbSql.Append(", @" & FieldNames.TruckLoadReportFormatDescription)
        sbSql.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY returns the identity created in this batch's scope, so inserts made by
        ' triggers on other tables cannot change the id that comes back. The same SELECT reads the
        ' new row's server-generated ConcurTimeStamp.
        sbSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TruckLoadReportFormat] WHERE " & FieldNames.TruckLoadReportFormatId & "= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sbSql.ToString)

    End Function

#End Region

#Region " CreateUpdateDBCommand "

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sbSql As New StringBuilder

        sbSql.Append("UPDATE [dbo].[TruckLoadReportFormat] SET ")
        sbSql.Append(SaveRecordUpdateSQLGet())
        ' The WHERE matches both the id and the timestamp read at load time. If another user has
        ' saved in between, no row matches, zero rows are affected, and SaveRecord reports a
        ' concurrency error instead of overwriting their change.
        sbSql.Append(" WHERE " & FieldNames.TruckLoadReportFormatId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sbSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TruckLoadReportFormat] WHERE " & FieldNames.TruckLoadReportFormatId & "=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sbSql.ToString)
        ' The key is OldId, not ID. OldId is set only after a successful save or when RecordData
        ' is assigned, so the update targets the row as it was loaded.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function
#End Region

#Region " SaveRecordDbCommandCreateAddParameters "

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        'Add Any Field Parameters here
        myDb.AddInParameter(myDbCommand, FieldNames.TruckLoadReportFormatCode, DbType.String, TruckLoadReportFormatCode)
        myDb.AddInParameter(myDbCommand, TruckLoadReportFormat.DISPLAY_FIELDNAME, DbType.String, TruckLoadReportFormatDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' On insert there is no stamp yet, so the parameter is output only and receives the one
        ' the server generates. On update it is InputOutput: the current stamp goes in for the
        ' WHERE match and the new stamp comes back from the trailing SELECT.
        Dim param As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = Me.ConcurTimeStamp
        End If

        'Add parameter
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#End Region

#Region " ValidateRecord "

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)


        If String.IsNullOrEmpty(TruckLoadReportFormatCode) Then errors.Add(New ValidateRecordResult(FieldNames.TruckLoadReportFormatCode, "Code must be specified."))
        If String.IsNullOrEmpty(TruckLoadReportFormatDescription) Then errors.Add(New ValidateRecordResult(TruckLoadReportFormat.DISPLAY_FIELDNAME, "Description must be specified."))

        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New TruckLoadReportFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TruckLoadReportFormatCode = TruckLoadReportFormatCode
            ' Excludes this record's own id so a record does not clash with itself. A new record
            ' has id 0, so any existing row with the same code counts.
            .Id("<>") = CInt(ID)
        End With
        If Me.RecordCount(filterArgs) > 0 Then
            ' The message points the user at deleted records, since a reused code can also clash
            ' with one of those.
            errors.Add(New ValidateRecordResult(FieldNames.TruckLoadReportFormatCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' A stale timestamp is reported during validation, before any UPDATE is attempted.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

        'Add validation here.
        'If there are not validation of uniques in the file then 
        'you do not need to override this section of code but delete it!

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim filterArgs As New TruckLoadReportFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Uses OldId, the id the stamp was read with, so the check matches the stored row
            ' rather than a changed in-memory id.
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region " DeleteRecord "

    ''' <summary>
    ''' Opens the record, runs the delete checks and child deletes, then runs the delete command. A
    ''' SqlException is turned into a foreign-key message when the error code matches.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.dataBaseError, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.TruckLoadReportFormatId & " has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UseProgrammingInterfaces, ISystemArguments.ClientTypeIndex.Web
                Dim result As IMethodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    result.Result = IMethodResult.MethodResultStatus.success
                Else
                    result.Result = IMethodResult.MethodResultStatus.fail
                End If
                Return result
                '******************************************************************************************

            Case Else
        End Select


        Dim myResult As IMethodResult
        Try
            myResult = OpenRecord(value)
            ' A record whose DeletedDate is earlier than the server date is treated as already
            ' deleted and returns success without writing again, unless EnforceDelete is set.
            If myResult.Result = IMethodResult.MethodResultStatus.success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.success)
            End If
            If myResult.Result <> IMethodResult.MethodResultStatus.success Then
                Return myResult
            End If
            ' Checked with ignoreWarnings True, so only errors can stop the delete here.
            myResult = DeleteRecordOK(value, True)
            If myResult.Result <> IMethodResult.MethodResultStatus.success Then Return myResult
            myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If myResult.Result <> IMethodResult.MethodResultStatus.success Then Return myResult

            Dim filterArgs As New TruckLoadReportFormat.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using

            ' The audit and broadcast happen only after the delete command has run without
            ' throwing.
            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.success)

        Catch ex As Exception
            If TypeOf (ex) Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Truck Load Report Format' Record: " & ex.Message, ex)
        End Try

    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' Starts as dataBaseError with empty messages. Locally no checks add messages, so it falls
        ' through to success below.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.dataBaseError)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UseProgrammingInterfaces, ISystemArguments.ClientTypeIndex.Web
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.success
                Else
                    result.Result = IMethodResult.MethodResultStatus.dataBaseError
                End If
                Return result
                '******************************************************************************************

            Case Else
        End Select

        Dim msg As String = Me.ClassNameAsWords

        With result


            'Now add your RI check here


            If Len(.ErrorMessage) > 0 Then
                Return result
            End If

            ' When warnings are ignored, success is returned before WarningMessage is looked at.
            If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.success)

            If Len(.WarningMessage) > 0 Then
                Return result
            End If

            .Result = IMethodResult.MethodResultStatus.success
            Return result
        End With

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' A new instance is handed to the base method to do the per-id work, keeping this object's
        ' row as it is.
        Return MyBase.DeleteRecordsByIds(DirectCast(New TruckLoadReportFormat(mSysArgs), IDataObject), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New TruckLoadReportFormat.FilterArguments
        ' A fresh FilterArguments carries the default DeletedDate parameter added in its
        ' constructor, because no ClearFilterParameters call is made here.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

#Region " Delete Children "

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        'Reverse this method so that the Parent delete checks for any child records first

        Try

            'Add your child object delete here
            'Reverse so that it is the Children that Are trying to delet Parent first

            Return New MethodResult(IMethodResult.MethodResultStatus.success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Truck Load Report Format", ex)
        End Try

    End Function
#End Region

    Private Function GetDeleteFilterArguments() As TruckLoadReportFormat.FilterArguments

        Dim filterArgs = New TruckLoadReportFormat.FilterArguments()

        If Me.EnforceDelete Then

            'Remember, if deleting all records or child records
            'you need to call .ClearFilterParamters else the
            'security filter argumnents will wipe out the 
            'match to anything! (which is really what we want
            'if deleting everything or a specific child set

            filterArgs.ClearFilterParameters()

        End If

        Return filterArgs

    End Function

#Region " ReActivateRecord "

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If Not "DeletedDate" = "" Then
            ' A separate instance does the open and save, so this object's own row and state are
            ' left untouched.
            With New TruckLoadReportFormat(mSysArgs, mDbTransaction)

                Dim result As IMethodResult
                result = .OpenRecord(value)
                If result.Result <> IMethodResult.MethodResultStatus.success Then Throw New ApplicationException(result.ErrorMessage)

                Dim originalDeletedDate As Date
                ' The deleted date is passed on one minute earlier than stored; for example, 10:15
                ' becomes 10:14.
                originalDeletedDate = .DeletedDate.AddMinutes(-1)

                .DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

                ' SaveRecord runs the full validation. Reactivation fails with an
                ' ApplicationException if an active record now has the same code.
                result = .SaveRecord()
                If result.Result <> IMethodResult.MethodResultStatus.success Then Throw New ApplicationException(result.ErrorMessage)

                ReActivateChildRecords(value, originalDeletedDate)

            End With
        End If

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region

#End Region

#Region " List "

#Region " TruckLoadReportFormats "
    Public Function TruckLoadReportFormats() As IQueryable(Of TruckLoadReportFormat)
        Return TruckLoadReportFormats(New TruckLoadReportFormat.FilterArguments())
    End Function

    Private Function TruckLoadReportFormats(ByVal filterArgs As IFilterArguments) As IQueryable(Of TruckLoadReportFormat)
        Dim list As New List(Of TruckLoadReportFormat)
        Dim row As TruckLoadReportFormat

        Dim dt As DataTable
        Const SQL As String = "SELECT  TruckLoadReportFormatId, TruckLoadReportFormatCode, TruckLoadReportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TruckLoadReportFormat]"
        Const SQL_ORDER_BY As String = ""
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQL, SQL_ORDER_BY)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each dr As DataRow In dt.Rows
            row = New TruckLoadReportFormat(mSysArgs, mDbTransaction)
            row.OpenRecordByDataRow(dr)
            list.Add(row)
        Next
        ' The list is materialised first. Further LINQ operators on the result run in memory, not
        ' in SQL.
        Return list.ToArray().AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim select_sql As String
        Dim option_where_sql As String
        Dim option_order_sql As String
        Dim option_group_sql As String

        'Modify this procedure to build the list SQL.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UseProgrammingInterfaces, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
                '******************************************************************************************
            Case Else
        End Select

        ' Only an empty OptionalStringArgument is supported; any other value throws a
        ' SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                select_sql = LIST_SQL
                option_order_sql = LIST_SQL_ORDER_BY
                option_group_sql = ""
            Case Else
                'Currently only the above statement is supported.
                'Add other case statements to implement list options
                'where an 'optional' argument is passed into the list
                'call, i.e. a specific date, contact type etc.
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE clause comes only from filterArgs, including any record-level security
        ' constraints the UI passed in.
        option_where_sql = CreateWhereFromArrayList(filterArgs) 'If record level security is turned on the filterArgs.Arraylist will contain the Security Constraints passed from the UI.

        Dim ds As DataTable
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, select_sql, option_where_sql, option_order_sql, option_group_sql)
            ds = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Return ds
    End Function
#End Region

#Region " FetchListForComboControl "

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim select_sql As String
        Dim option_where_sql As String
        Dim option_order_sql As String
        Dim option_group_sql As String

        'Modify this procedure to build the list SQL.

        Select Case filterArgs.OptionalStringArgument
            Case ""
                option_group_sql = ""
                option_where_sql = ""
                select_sql = "SELECT  [dbo].[TruckLoadReportFormat]." & FieldNames.TruckLoadReportFormatId & " As [ID], [dbo].[TruckLoadReportFormat]." & FieldNames.TruckLoadReportFormatCode & " AS [Code] FROM [dbo].[TruckLoadReportFormat]"

                ' Combo rows are ordered by code, while ListAsDataTable orders by description.
                option_order_sql = " ORDER BY [dbo].[TruckLoadReportFormat]." & FieldNames.TruckLoadReportFormatCode & " ASC"

            Case Else
                'Currently only the above statement is supported.
                'Add other case statements to implement list options
                'where an 'optional' argument is passed into the list
                'call, i.e. a specific date, contact type etc.
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Replaces the empty WHERE set in the Case above, so filters and security constraints
        ' still apply to the combo list.
        option_where_sql = CreateWhereFromArrayList(filterArgs) 'If record level security is turned on the filterArgs.Arraylist will contain the Security Constraints passed from the UI.

        Return MyBase.FetchListForComboControl(filterArgs, select_sql, option_where_sql, option_order_sql, option_group_sql)

    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim mappedFieldNames() = {FieldNames.TruckLoadReportFormatCode}
        ' Field names are mapped before the uniqueness test so the check uses the DataTable's
        ' column names for the code.
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function

#End Region

#Region " FetchList "

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A missing filter is replaced with a new FilterArguments, which includes the default
        ' DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New TruckLoadReportFormat.FilterArguments

        Dim select_sql As String
        Dim option_where_sql As String
        Dim option_group_sql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                select_sql = "SELECT [dbo].[TruckLoadReportFormat]." & TruckLoadReportFormat.FieldNames.TruckLoadReportFormatId & " AS [ID], [dbo].[TruckLoadReportFormat]." & TruckLoadReportFormat.FieldNames.TruckLoadReportFormatCode & " AS [Code], [dbo].[TruckLoadReportFormat]." & TruckLoadReportFormat.FieldNames.TruckLoadReportFormatDescription & " AS [Description], [dbo].[TruckLoadReportFormat]." & TruckLoadReportFormat.FieldNames.DeletedDate & " AS [Deleted Date], [dbo].[TruckLoadReportFormat]." & TruckLoadReportFormat.FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp] FROM [dbo].[TruckLoadReportFormat] "
                option_group_sql = ""
            Case Else
                'Currently only the above statement is supported.
                'Add other case statements to implement list options
                'where an 'optional' argument is passed into the list
                'call, i.e. a specific date, contact type etc.
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        option_where_sql = CreateWhereFromArrayList(filterArgs) ' If record level security is turned on the filterArgs.Arraylist will contain the Security Constraints passed from the UI.

        Return MyBase.FetchList(filterArgs, select_sql, option_where_sql, orderBySql, option_group_sql)

    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UseProgrammingInterfaces, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
                '******************************************************************************************

            Case Else
        End Select

        ' No fetch names are defined, so every local call throws and names this type in the
        ' message.
        Select Case fetchName
            Case Else
                'Always include this last Case!!!
                'You use it to test that the fetchName matches one supported by the object.
                'If it doesn't then the object does not have a fetch of that name!
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UseProgrammingInterfaces, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
                '******************************************************************************************

            Case Else
        End Select

        ' No methods are defined, so a local call always returns False with errmsg set.
        Select Case methodName
            Case Else

                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.UseProgrammingInterfaces, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
                '******************************************************************************************

            Case Else
        End Select

        ' No fetch names are defined, so a local call always returns False with errMsg set.
        Select Case fetchName
            Case Else
                'Always Case on the fetch name
                'and eventually have a Case Else to 
                'throw a RadException
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False

        End Select

    End Function
#End Region

#Region " ListAsTruckLoadReportFormats - Use This or Pair it with ListAsDataTable The rest can be replaced or removed "

    Public Function ListAsTruckLoadReportFormats() As List(Of TruckLoadReportFormat)
        ' Passes Nothing rather than a new FilterArguments, so the default DeletedDate parameter
        ' added by the FilterArguments constructor is not applied here. TruckLoadReportFormats()
        ' does apply it.
        Return ListAsTruckLoadReportFormats(Nothing)
    End Function

    Private Function ListAsTruckLoadReportFormats(ByVal filterArgs As IFilterArguments) As List(Of TruckLoadReportFormat)
        Dim list As New List(Of TruckLoadReportFormat)
        Dim row As TruckLoadReportFormat
        Dim dt As DataTable
        Const SQL As String = "SELECT  TruckLoadReportFormatId, TruckLoadReportFormatCode, TruckLoadReportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TruckLoadReportFormat]"
        Const SQL_ORDER_BY As String = ""
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, SQL, SQL_ORDER_BY)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each dr As DataRow In dt.Rows
            row = New TruckLoadReportFormat(mSysArgs, mDbTransaction)
            row.OpenRecordByDataRow(dr)
            list.Add(row)
        Next
        Return list

    End Function

#End Region

#Region " Filter By DeletedDate "

    ''' <summary>
    ''' Returns a IQueryable collection of TruckLoadReportFormat where DeletedDate greater than or equal to the supplied parameter.
    ''' </summary>
    ''' <param name="value">The DeletedDate to filter on.</param>
    ''' <returns>Returns a IQueryable collection of TruckLoadReportFormats.</returns>
    Public Function TruckLoadReportFormatsByDeletedDate(ByVal value As Date) As IQueryable(Of TruckLoadReportFormat)
        ' Change the operator to suit; a useful list of most the common operators is in 
        ' Interfaces.IFilterArguments.CommonFilterSqlOperators() which is accessible from here

        Dim filterArgs As New TruckLoadReportFormat.FilterArguments

        ' Note that the change of "=" to anything else will cause TruckLoadReportFormatCode
        'and TruckLoadReportFormatDescription to be compared directly with the supplied value. This 
        'is not recommended as it could lead to the logic being accidentally
        'broken in TruckLoadReportFormats(ByVal filterArgs As IFilterArguments). To avoid this
        ' risk this method could be duplicated here with a different name.
        filterArgs.DeletedDate(">=") = value
        ' Selects records whose DeletedDate is on or after value; the other ByDeletedDate methods
        ' below use the same rule.
        Return TruckLoadReportFormats(filterArgs)

    End Function

    ''' <summary>
    ''' Returns a DataTable of TruckLoadReportFormats where DeletedDate greater than or equal to the supplied parameter.
    ''' </summary>
    ''' <param name="value">The DeletedDate to filter on.</param>
    ''' <returns>Returns a DataTable of TruckLoadReportFormats.</returns>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New TruckLoadReportFormat.FilterArguments

        ' Note that the change of "=" to anything else will cause TruckLoadReportFormatCode
        'and TruckLoadReportFormatDescription to be compared directly with the supplied value. This 
        'is not recommended as it could lead to the logic being accidentally
        'broken in ListAsDataTable(ByVal filterArgs As IFilterArguments). To avoid this
        ' risk this method could be duplicated here with a different name.
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Returns a List(Of TruckLoadReportFormat) of TruckLoadReportFormat where DeletedDate greater than or equal to the supplied parameter.
    ''' </summary>
    ''' <param name="value">The DeletedDate to filter on.</param>
    ''' <returns>Returns a List(Of TruckLoadReportFormat) of TruckLoadReportFormat.</returns>
    Public Function ListAsTruckLoadReportFormatsByDeletedDate(ByVal value As Date) As List(Of TruckLoadReportFormat)
        Dim filterArgs As New TruckLoadReportFormat.FilterArguments

        ' Note that the change of "=" to anything else will cause TruckLoadReportFormatCode
        'and TruckLoadReportFormatDescription to be compared directly with the supplied value. This 
        'is not recommended as it could lead to the logic being accidentally
        'broken in ListAsTruckLoadReportFormats(ByVal filterArgs As IFilterArguments). To avoid this
        ' risk this method could be duplicated here with a different name.
        filterArgs.DeletedDate(">=") = value
        Return ListAsTruckLoadReportFormats(filterArgs)
    End Function

    ''' <summary>
    ''' Returns a DataTable of TruckLoadReportFormats where DeletedDate greater than or equal to the supplied parameters for use in an combo control.
    ''' </summary>
    ''' <param name="value">The DeletedDate to filter on.</param>
    ''' <returns>Returns a DataTable of TruckLoadReportFormats.</returns>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New TruckLoadReportFormat.FilterArguments

        ' Note that the change of "=" to anything else will cause TruckLoadReportFormatCode
        'and TruckLoadReportFormatDescription to be compared directly with the supplied value. This 
        'is not recommended as it could lead to the logic being accidentally
        'broken in FetchListForComboControl(ByVal filterArgs As IFilterArguments). To avoid this
        ' risk this method could be duplicated here with a different name.
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Returns the number of the TruckLoadReportFormat records where DeletedDate greater than or equal to the supplied parameter.
    ''' </summary>
    ''' <param name="value">The DeletedDate to filter on.</param>
    ''' <returns>Returns the number of TruckLoadReportFormat records.</returns>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New TruckLoadReportFormat.FilterArguments

        ' Note that the change of "=" to anything else will cause TruckLoadReportFormatCode
        'and TruckLoadReportFormatDescription to be compared directly with the supplied value. This 
        'is not recommended as it could lead to the logic being accidentally
        'broken in RecordCount(ByVal filterArgs As IFilterArguments). To avoid this
        ' risk this method could be duplicated here with a different name.
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region


#End Region

#End Region

#End Region

#Region " Routines "

#Region " New "

    ''' <summary>Creates a new instance of the class</summary>
    ''' <remarks>Use this routine when you do not require any Security</remarks>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>Initializes a New instance of the class.</summary>
    ''' <param name="sysArgs">The system arguments.</param>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>Creates a new instance of the class.</summary>
    ''' <param name="transaction">The transaction to use or null if linking to a transaction later.</param>
    ''' <remarks>The instance may be linked to a database transaction later by assigning an opened transaction.</remarks>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>Creates a new instance of the class.</summary>
    ''' <param name="sysArgs">The system arguments.</param>
    ''' <param name="transaction">The transaction to use or null if linking to a transaction later.</param>
    ''' <remarks>The instance may be linked to a database transaction later by assigning an opened transaction.</remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)

    End Sub

#End Region

#Region " NewCommon "

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        ' This name appears in the delete error messages built in DeleteRecord.
        ClassNameAsWords = TruckLoadReportFormat.ClassNameToText
        UsesDeletedDate = True

    End Sub

#End Region

#Region "OpenRecordSelect"

    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  TruckLoadReportFormatId, TruckLoadReportFormatCode, TruckLoadReportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TruckLoadReportFormat]"

    End Function

#End Region


    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))

            ' Creates the row first, because RecordDataToDataRow writes into an existing row.
            If mDataRow Is Nothing Then NewData()

            RecordDataToDataRow(value, mDataRow)

            ' Taken from the assigned data so the update WHERE and the timestamp check target that
            ' id.
            OldId = ID 'Because an update has occured
            ' A record is new exactly when its id is 0, so assigning data with a real id makes the
            ' next save an update.
            mbIsNew = CInt(mDataRow(FieldNames.TruckLoadReportFormatId)) = 0

            ' Derived from the assigned data rather than carried over from any earlier state.
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)

        End Set
    End Property

#Region " mDataTableInit "

    'Edit ONLY the Properties and ensure the Message box Prompt
    'is set to false 
    'You need to ensure that the P"Nullable is set to "false"
    'otherwise every update sprocs will attempt to update the 
    'field

    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable

            Dim dataColumn As DataColumn

            dataColumn = New DataColumn(TruckLoadReportFormat.FieldNames.TruckLoadReportFormatId, GetType(System.Int32))
            ' Every column except CreatedDateTime has a default, so the getters of a blank row
            ' never meet DBNull. An empty code or description then fails ValidateRecord.
            dataColumn.DefaultValue = 0
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(TruckLoadReportFormat.FieldNames.TruckLoadReportFormatCode, GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(TruckLoadReportFormat.DISPLAY_FIELDNAME, GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(TruckLoadReportFormat.FieldNames.DeletedDate, GetType(System.DateTime))
            dataColumn.DefaultValue = EmptyDateValue
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(TruckLoadReportFormat.FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(dataColumn)

            dataColumn = New DataColumn(TruckLoadReportFormat.FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            ' Null until a save or load supplies the server's stamp.
            dataColumn.DefaultValue = Nothing
            .Columns.Add(dataColumn)

        End With

    End Sub

#End Region

#End Region

#End Region

#Region " Nested Classes "

#Region " Nested Class: FieldNames "

    Public Class FieldNames

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Alias of the id column name, so Id and TruckLoadReportFormatId always name the same
        ''' field.
        ''' </summary>
        Public Const Id = TruckLoadReportFormat.FieldNames.TruckLoadReportFormatId
        Public Const TruckLoadReportFormatId = "TruckLoadReportFormatId"
        Public Const TruckLoadReportFormatCode = "TruckLoadReportFormatCode"
        Public Const TruckLoadReportFormatDescription = TruckLoadReportFormat.DISPLAY_FIELDNAME
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"

        Public Const OpenRecordSelect = "SELECT  TruckLoadReportFormatId, TruckLoadReportFormatCode, TruckLoadReportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TruckLoadReportFormat]"

        ' Add list fields here.
        Public Shared Function ToArray() As String()
            ' Lists the same columns, in the same order, as GetOpenRecordSelect. A new column must
            ' be added here, in mDataTableInit, in the SELECT strings, and in the insert and
            ' update commands.
            Return New String() {TruckLoadReportFormat.FieldNames.TruckLoadReportFormatId, TruckLoadReportFormat.FieldNames.TruckLoadReportFormatCode, TruckLoadReportFormat.FieldNames.TruckLoadReportFormatDescription, TruckLoadReportFormat.FieldNames.DeletedDate, TruckLoadReportFormat.FieldNames.CreatedDateTime, TruckLoadReportFormat.FieldNames.ConcurTimeStamp}
        End Function

    End Class

#End Region

#Region " Nested Class: FilterArguments "

    Public Class FilterArguments : Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' The operator applies to the value being set; for example, Id("&lt;&gt;") = 5 matches
        ''' every id except 5.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TruckLoadReportFormat.TABLE_NAME, TruckLoadReportFormat.FieldNames.TruckLoadReportFormatId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TruckLoadReportFormat.TABLE_NAME, TruckLoadReportFormat.FieldNames.TruckLoadReportFormatId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property TruckLoadReportFormatCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TruckLoadReportFormat.TABLE_NAME, TruckLoadReportFormat.FieldNames.TruckLoadReportFormatCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TruckLoadReportFormat.TABLE_NAME, TruckLoadReportFormat.FieldNames.TruckLoadReportFormatCode, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property TruckLoadReportFormatDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TruckLoadReportFormat.TABLE_NAME, TruckLoadReportFormat.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TruckLoadReportFormat.TABLE_NAME, TruckLoadReportFormat.DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TruckLoadReportFormat.TABLE_NAME, TruckLoadReportFormat.FieldNames.DeletedDate, CDate(Nothing))
            End Get
            Set(ByVal Value As Date)
                SetFilter(TruckLoadReportFormat.TABLE_NAME, TruckLoadReportFormat.FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of the DeletedDate range in one call.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TruckLoadReportFormat.TABLE_NAME, TruckLoadReportFormat.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TruckLoadReportFormat.TABLE_NAME, TruckLoadReportFormat.FieldNames.CreatedDateTime, CDate(Nothing))
            End Get
            Set(ByVal Value As Date)
                SetFilter(TruckLoadReportFormat.TABLE_NAME, TruckLoadReportFormat.FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TruckLoadReportFormat.TABLE_NAME, TruckLoadReportFormat.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(TruckLoadReportFormat.TABLE_NAME, TruckLoadReportFormat.FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TruckLoadReportFormat.TABLE_NAME, TruckLoadReportFormat.FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property


        'Add List field parameters
        '

        Public Sub New()
            ' Every new FilterArguments starts with the default DeletedDate parameter for this
            ' table.
            MyBase.AddDefaultDeletedDateParameter(TruckLoadReportFormat.TABLE_NAME, TruckLoadReportFormat.FieldNames.DeletedDate)
        End Sub

    End Class

#End Region

#End Region

End Class
