' Keeps one row of the GardeLinApiConnectionMarketer table in a single DataRow (mDataRow) and
' offers load, save, delete, reactivate, list and count operations on that table. The typed
' properties read and write that row, and SaveRecord validates it, then sends an INSERT or a
' timestamp-guarded UPDATE whose output parameters write the new key and ConcurTimeStamp back into
' the row. The Generic and Test client types hand most operations to mSysArgs.DalvaVanProvider
' instead of building SQL here. The nested FilterArguments class builds the WHERE filters that the
' list, count, exists and delete methods share, and each new instance starts with a default
' DeletedDate parameter. A fresh object must be started with AddNew, OpenRecord or RecordData
' before its properties are read, because they all index mDataRow.
Option Explicit On
Option Strict On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Reflection
Imports System.Data.Common

''' <summary>
''' A link between one GardeLinApiConnection and one Marketer, stored in TABLE_NAME. Saves are
''' checked against ConcurTimeStamp, and a marketer may belong to only one connection.
''' </summary>
<DataContract()> Public Class GardeLinApiConnectionMarketer
    Inherits BaseBusinessClass

#Region " Object Relational Mapping Code Start"


#Region " Rad Methods Start "

#Region "Declarations"

    Public Const DISPLAY_FIELDNAME As String = "GardeLinApiConnectionId"
    Public Const ClassNameToText As String = "GardeLin Api Connection Marketer"
    Public Const TABLE_NAME As String = "[dbo].[GardeLinApiConnectionMarketer]"

    ''' <summary>
    ''' Cached related objects built on demand by the GardeLinApiConnection and Marketer properties.
    ''' Each one is reused until the matching key in the row changes.
    ''' </summary>
    Private _gardeLinApiConnection As GardeLinApiConnection
    Private _marketer As Marketer

    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used by ListAsDataTable. It returns the raw connection id under the caption [GardeLin Api
    ''' Connection], not the connection's URL, and LIST_SQL_ORDER_BY sorts by that id.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT GardeLinApiConnectionMarketerId, GardeLinApiConnectionId As [GardeLin Api Connection] FROM [dbo].[GardeLinApiConnectionMarketer]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY GardeLinApiConnectionId"


#End Region

    ''' <summary>
    ''' Handing back the nested FilterArguments means callers working through IFilterArguments still
    ''' get the column names for this table and the default DeletedDate parameter added by its
    ''' constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New GardeLinApiConnectionMarketer.FilterArguments()
    End Function

    ''' <summary>
    ''' Maps member names used in filter expressions to column names. Any member not listed,
    ''' including the Marketer and GardeLinApiConnection objects, throws
    ''' NotSupportedException, so each new stored property needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            ' For example, a member named "ID" maps to the primary key column
            ' GardeLinApiConnectionMarketerId. The other cases return the column of the same name,
            ' so a property rename needs a matching change here.
            Case "ID"
                Return "GardeLinApiConnectionMarketerId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "MarketerId"
                Return "MarketerId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is still empty when its length is checked, so no separator is added and
            ' the text is just the connection id: a row with GardeLinApiConnectionId 12 gives
            ' "12". ToString returns the same text.
            Dim sb As New System.Text.StringBuilder()

            If sb.Length > 0 Then

                sb.Append(", ")

            End If
            sb.Append(Me.GardeLinApiConnectionId.ToString())

            Return sb.ToString()

        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the identity column that SaveRecord fills from
    ''' the ReturnId output parameter after an insert.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "GardeLinApiConnectionMarketerId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "GardeLinApiConnectionMarketerId"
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

#End Region

#Region " Rad Methods End "

#Region " Rad Properties Start "

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' The getter returns a boxed Integer, and 0 when the column holds DBNull. Callers such as
    ''' DeleteRecord and SaveRecord pass this object on, so 0 stands for "no key yet". The setter
    ''' turns Nothing or DBNull into DBNull.Value in the row.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("GardeLinApiConnectionMarketerId")) Then
                Return 0
            Else
                Return mDataRow("GardeLinApiConnectionMarketerId")
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("GardeLinApiConnectionMarketerId") = DBNull.Value
            Else
                mDataRow("GardeLinApiConnectionMarketerId") = value
            End If
        End Set
    End Property

    <DisplayName("GardeLin Api Connection")> _
    <RadPropertyKey(TABLE_NAME, "GardeLinApiConnectionId")> _
    <Required(ErrorMessage:="GardeLin Api Connection is required")> _
    <UIHint("DDLGardeLinApiConnections")> _
    <RadListFilterAttribute(True)> _
    Public Property GardeLinApiConnectionId() As Integer
        Get
            ' The column defaults to -1 in mDataTableInit, so a row just made by AddNew reads back
            ' -1 here until a real connection id is set.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    Public ReadOnly Property GardeLinApiConnection() As GardeLinApiConnection
        Get
            ' The Then branch is empty on purpose: a blank object is built only when nothing is
            ' cached. A cached object goes straight on to the key comparison below, and the cached
            ' object and this record share mSysArgs and mDbTransaction, so the reload runs inside
            ' the same transaction.
            If Not _gardeLinApiConnection Is Nothing Then
            Else
                _gardeLinApiConnection = New GardeLinApiConnection(mSysArgs, mDbTransaction)
                _gardeLinApiConnection.AddNew()
            End If


            With _gardeLinApiConnection
                ' The cached object is reloaded whenever GardeLinApiConnectionId has changed
                ' since it was last fetched. A value of -1, the column default, gives a blank
                ' new object instead of a database read.
                If CType(.ID, Integer) <> Me.GardeLinApiConnectionId Then
                    If Me.GardeLinApiConnectionId = -1 Then
                        .AddNew()
                    Else
                        ' Example: the cached object holds ID 0 and GardeLinApiConnectionId is 7,
                        ' so OpenRecord(7) is called. If the open fails, the cache is set to
                        ' Nothing so the next access starts over. The With block has already
                        ' captured the object, so .ClassNameAsWords in the message still reads
                        ' from it.
                        Dim result As IMethodResult = .OpenRecord(Me.GardeLinApiConnectionId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _gardeLinApiConnection = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _gardeLinApiConnection

        End Get
    End Property

    <DisplayName("Marketer")> _
    <RadPropertyKey(TABLE_NAME, "MarketerId")> _
    <Required(ErrorMessage:="Marketer is required")> _
    <UIHint("DDLMarketers")> _
    <RadListFilterAttribute(True)> _
    Public Property MarketerId() As Integer
        Get
            ' Defaults to -1 like the connection key. SaveCheckedListData sets this together with
            ' GardeLinApiConnectionId on every link it creates.
            Return CInt(mDataRow("MarketerId"))
        End Get
        Set(value As Integer)
            mDataRow("MarketerId") = value
        End Set
    End Property

    Public ReadOnly Property Marketer() As Marketer
        Get
            ' Built and cached the same way as the connection object, with its own field, so
            ' loading one related object never reloads the other.
            If Not _marketer Is Nothing Then
            Else
                _marketer = New Marketer(mSysArgs, mDbTransaction)
                _marketer.AddNew()
            End If


            With _marketer
                ' Same rule as GardeLinApiConnection: reload on a changed key, blank object
                ' for -1, cache cleared and ApplicationException on a failed open.
                If CType(.ID, Integer) <> Me.MarketerId Then
                    If Me.MarketerId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.MarketerId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _marketer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _marketer

        End Get
    End Property

    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            ' CDate assumes the column is never DBNull. AddNew and the column default both put
            ' Constants.EmptyDateValue there, and that value means "not deleted".
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As DateTime)
            ' DateTime.MinValue and Constants.EmptyDateValue both mean "not deleted", and MinValue
            ' is stored as EmptyDateValue. RecordIsDeleted is updated on every set: assigning
            ' DateTime.Now marks the record deleted, and assigning MinValue clears the flag.
            If value = DateTime.MinValue Then
                value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The column has no default in mDataTableInit, so it stays DBNull until AddNew stamps
            ' it. The INSERT does not write this column, so the local time that AddNew sets is
            ' never sent to the database.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return DateTime.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Holds the value read back after each successful save. CreateUpdateDbCommand sends it
            ' as the old value in its WHERE clause, and IsTimeStampCurrent compares it with the
            ' stored row.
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

#Region " Rad Methods Start "

    ''' <summary>
    ''' Must run before the setters on a new object. It replaces mDataRow with a fresh row that
    ''' holds the column defaults: key 0, both foreign keys -1, an empty DeletedDate and the current
    ''' local time as CreatedDateTime. It also sets mbIsNew so the next SaveRecord inserts and OldId
    ''' 0 so nothing points at an existing row.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but marks the row as new with key 0, so the next save inserts a
    ''' copy. The copied ConcurTimeStamp is not sent, because on insert the timestamp parameter is
    ''' output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("GardeLinApiConnectionMarketerId") = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull gives False without a query. Any other value goes through CInt, and Nothing converts
    ''' to 0. The filter is cleared before the Id is set, the same step GetDeleteFilterArguments
    ''' uses to drop the constructor's default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.RecordExists(filterArgs:=CType(filterArgs, IFilterArguments))
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance supplies an empty row with this class's column layout and defaults,
        ' and the field list gives the order in which the base class copies values into dataRow.
        InitDataRow(dataRow, New GardeLinApiConnectionMarketer(mSysArgs, mDbTransaction).mDataTable.NewRow(), GardeLinApiConnectionMarketer.FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return GardeLinApiConnectionMarketer.FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' Both Nothing and 0 convert to 0 here, so either returns Failed at once without touching
        ' the database. Any other value must convert to Integer, or CInt throws before a result is
        ' built.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            ' The lookup is by primary key only, after the filter is cleared, and the base
            ' OpenRecordByFilterArguments loads the matching row into this object. The lazy
            ' properties, DeleteRecord and ReActivateRecord all open records through this method.
            Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(CType(filterArgs, IFilterArguments))
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' The add or edit action is fixed from mbIsNew before the save, because a successful
        ' insert turns mbIsNew off near the end. The audit and broadcast must still see it as an
        ' add.
        Dim result As New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.ActionAdd
        Else
            action = IObjectEvents.zalbeRexAction.ActionEdit
        End If

        Dim errorList As List(Of IValidateRecordResult)

        ' Generic and Test clients hand the whole save to DalvaVanProvider. None of the
        ' validation, uniqueness or concurrency checks below run for them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeGeneric, ISystemArguments.ClientTypeIndex.ClientTypeTest
                Dim dataResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), dataResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, Me.ID)
                    End If
                    dataResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    dataResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return dataResult
            Case Else
                ' Cleared at the start so the flag reflects only this attempt. It is set again
                ' below only when the write matches no row.
                Me.ReOpenRequired = False

                ' Field checks run first and the database checks add to the same list, so one call
                ' reports every problem. Any error returns the list, and nothing is written or
                ' broadcast.
                errorList = Me.ValidateRecord()
                Me.ValidateRecordUsingDatabase(errorList)
                If errorList.Count > 0 Then
                    Return New MethodResult(errorList)
                ElseIf Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Else
                    Try
                        Dim dbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' A count of 0 is treated as a concurrency conflict: the UPDATE only
                        ' matches when both OldId and the old timestamp still match the stored
                        ' row. ReOpenRequired tells the caller to reload before trying again.
                        If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                            Me.ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        End If

                        If mbIsNew Then
                            ' Only inserts take the key from ReturnId, which the INSERT batch
                            ' fills from SCOPE_IDENTITY.
                            mDataRow("GardeLinApiConnectionMarketerId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                        End If
                        If "ConcurTimeStamp".Length > 0 Then
                            ' The literal string is never empty, so this runs on every successful
                            ' write. It stores the new timestamp so the next update's WHERE clause
                            ' matches. Without it, a second save of the same object would match no
                            ' row and return ConcurrencyError.
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                        End If
                        ' The audit runs before AcceptChanges, while the row still carries its
                        ' pending changes and mbIsNew still reflects the operation.
                        Me.SaveRecordAudit(action)

                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Broadcast(action, Me.ID)
                        End If

                        ' From here on, updates target the row just written. Example: an insert
                        ' returns key 42, OldId becomes 42, and the next save's UPDATE filters on
                        ' WhereId 42.
                        Me.OldId = Me.ID

                        mbIsNew = False
                        result.Result = IMethodResult.MethodResultStatus.Successful
                    Catch ex As Exception
                        ' Any exception from the command, the audit or the broadcast ends here as
                        ' a failed result. Steps that already ran, such as a new key written into
                        ' the row, are not rolled back by this method.
                        result = New MethodResult("Error Saving GardeLin Api Connection Marketer", ex)
                    End Try
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeGeneric, ISystemArguments.ClientTypeIndex.ClientTypeTest
                Dim dataResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, dataResult.ErrorMessage) Then
                    dataResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    dataResult.Result = IMethodResult.MethodResultStatus.Exception
                End If
                Return dataResult
            Case Else
                ' Brings the links of one parent connection in line with two lists of marketer
                ' ids, reusing this object for each record it touches. Example: parent 5, checked
                ' {3, 8}, unchecked {9}. The pairs 5-3 and 5-8 are inserted if absent, and 5-9 is
                ' deleted if present. The first failure is returned at once, and earlier inserts
                ' or deletes stay in place.
                Dim myParentId As Integer = CType(parentId, Integer)

                Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
                With filterArgs
                    For recordSelect As Integer = 0 To checkedValues.Length - 1
                        Dim checkedValue As Integer = CInt(checkedValues(recordSelect))
                        .ClearFilterParameters()
                        .GardeLinApiConnectionId("=") = myParentId
                        .MarketerId("=") = checkedValue
                        ' The existence check uses the connection and marketer pair after clearing
                        ' the filter. Each insert goes through SaveRecord(False), so it is
                        ' validated (including the one-connection-per-marketer rule) but no event
                        ' is broadcast.
                        If Not Me.RecordExists(filterArgs:=CType(filterArgs, IFilterArguments)) Then
                            Me.AddNew()
                            Me.GardeLinApiConnectionId = myParentId
                            Me.MarketerId = checkedValue
                            Dim result = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next
                    For recordSelect As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedValue As Integer = CInt(unCheckedValues(recordSelect))
                        .ClearFilterParameters()
                        .GardeLinApiConnectionId("=") = myParentId
                        .MarketerId("=") = unCheckedValue
                        If Me.RecordExists(filterArgs:=CType(filterArgs, IFilterArguments)) Then
                            ' EnforceDelete is left True afterwards. That changes how later
                            ' DeleteRecordsByGardeLinApiConnectionId or DeleteRecordsByMarketerId
                            ' calls on this same object build their filters.
                            Me.EnforceDelete = True
                            Dim result = DeleteRecordsByFilterArguments(CType(filterArgs, IFilterArguments), False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim dbCommand As DbCommand

        ' The INSERT or UPDATE is chosen by mbIsNew, while the parameters below follow bIsInsert.
        ' SaveRecord passes mbIsNew for both, so the two choices agree.
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)

        Return dbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New System.Text.StringBuilder()
        ' Only the two foreign keys and DeletedDate are written. The trailing SELECT runs in the
        ' same batch, so SCOPE_IDENTITY refers to this insert and both the new key and the
        ' database-set timestamp come back through the output parameters.
        sql.Append("INSERT INTO [dbo].[GardeLinApiConnectionMarketer](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", MarketerId")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @GardeLinApiConnectionId")
        sql.Append(", @MarketerId")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GardeLinApiConnectionMarketer] WHERE GardeLinApiConnectionMarketerId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New System.Text.StringBuilder()
        sql.Append("UPDATE [dbo].[GardeLinApiConnectionMarketer] SET ")
        ' The SET list comes from the base class's SaveRecordUpdateSQLGet. The WHERE clause needs
        ' both the old key and the old timestamp, so a row changed by someone else since it was
        ' read is left alone and ExecuteNonQuery reports 0.
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE GardeLinApiConnectionMarketerId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GardeLinApiConnectionMarketer] WHERE GardeLinApiConnectionMarketerId=@WhereId")

        Dim dbCommand = myDb.GetSqlStringCommand(sql.ToString())
        ' WhereId takes OldId rather than ID, so the update always goes to the row that was loaded
        ' or last saved.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return dbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        ' These parameter names must match the placeholders in both SQL builders.
        ' DISPLAY_FIELDNAME supplies "GardeLinApiConnectionId" here.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.GardeLinApiConnectionId)
        myDb.AddInParameter(myDbCommand, "MarketerId", DbType.Int32, Me.MarketerId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        ' The timestamp parameter is added directly as a SqlParameter, so the command must be a
        ' SqlCommand or the cast throws InvalidCastException. On insert it only receives the new
        ' value. On update it carries the old value into the WHERE clause and brings the new one
        ' back.
        Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is added for both statements. SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors = New List(Of IValidateRecordResult)

        ' These checks compare against 0 and add one error per field, keyed by column name so a UI
        ' can attach each message to its field.
        If Me.GardeLinApiConnectionId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "GardeLin Api Connection must be specified."))
        End If

        If Me.MarketerId = 0 Then
            errors.Add(New ValidateRecordResult("MarketerId", "Marketer must be specified."))
        End If

        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments()
        With filterArgs
            ' A marketer may be linked to only one connection. Any row with the same
            ' MarketerId under a different GardeLinApiConnectionId fails validation. A
            ' second row for the same pair is not caught here. The filter keeps its default
            ' DeletedDate parameter, because nothing clears it.
            .MarketerId("=") = Me.MarketerId
            ' Example: MarketerId 4 with connection 2 fails if any row counted by this filter
            ' links marketer 4 to connection 3 or any other connection except 2.
            .GardeLinApiConnectionId("<>") = Me.GardeLinApiConnectionId

            If Me.RecordCount(CType(filterArgs, IFilterArguments)) > 0 Then
                errors.Add(New ValidateRecordResult("MarketerId", "This marketer has already been set against another GardeLin API Connection."))
            End If
        End With

        ' Runs after the uniqueness check, so a caller can get both the marketer error and the
        ' concurrency error in one list.
        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal string is never empty, so the filter branch always runs.
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                ' The check uses OldId, the key the record was loaded or last saved under,
                ' together with the timestamp currently held in the row. The base overload decides
                ' from that filter whether the stored row still carries that timestamp.
                .Id("=") = CInt(Me.OldId)
                .ConcurTimeStamp("=") = Me.ConcurTimeStamp
            End With
            Return Me.IsTimeStampCurrent(CType(filterArgs, IFilterArguments))
        End If
    End Function

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals on the boxed argument only matches an Integer 0. A Long 0 or the string "0" takes
        ' the delete path instead.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where GardeLinApiConnectionMarketerId has not been specified.")
        Else
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.ClientTypeGeneric, ISystemArguments.ClientTypeIndex.ClientTypeTest
                    Dim dataResult = New MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, dataResult.ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.ActionDelete, value)
                        End If
                        dataResult.Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        dataResult.Result = IMethodResult.MethodResultStatus.Exception
                    End If
                    Return dataResult
                Case Else
                    Try
                        ' Order on the database path: open the record, skip records already
                        ' soft-deleted, run DeleteRecordOK and DeleteChildren, then run the delete
                        ' command, the audit and the broadcast. Any step that fails returns before
                        ' the delete command runs.
                        Dim result As IMethodResult = Me.OpenRecord(value)
                        ' A record whose DeletedDate is already before the server date counts
                        ' as deleted. The call reports success without running the delete
                        ' command, unless EnforceDelete is set. Because And is used, both
                        ' sides are evaluated once the open succeeded, so GetServerDate is called even when
                        ' EnforceDelete is True.
                        If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not Me.EnforceDelete Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                        End If

                        ' This is reached with a failed open, because AndAlso stops the earlier
                        ' check as soon as the open result is not Successful.
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return result
                        End If

                        ' ignoreWarnings is passed as True here whatever the caller asked for, so
                        ' only errors from DeleteRecordOK can stop the delete.
                        result = Me.DeleteRecordOK(value, True)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return result
                        End If

                        result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return result
                        End If

                        ' The delete is keyed on the primary key alone, after clearing the filter,
                        ' so the constructor's default DeletedDate parameter does not limit it.
                        Dim filterArgs As New FilterArguments()
                        With filterArgs
                            .ClearFilterParameters()
                            .Id("=") = CInt(value)
                        End With

                        Using dbCommand As DbCommand = CreateDeleteDbCommand(CType(filterArgs, IFilterArguments))
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                        End Using
                        ' Set only after the command has run. The audit and the broadcast then see
                        ' the record as deleted.
                        Me.RecordIsDeleted = True
                        Me.DeleteRecordAudit()
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.ActionDelete, value)
                        End If

                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    Catch ex As Exception
                        ' Only a SqlException with this Number gets the foreign key message
                        ' built by CoreApplication. Every other exception is returned with the
                        ' generic text plus the original message.
                        If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        Else
                            Return New MethodResult("Error Deleting 'GardeLin Api Connection Marketer' Record: " & ex.Message, ex)
                        End If
                    End Try
            End Select
        End If
    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' Starts as Failed. On the database path nothing here fills ErrorMessage or
        ' WarningMessage, so the outcome rests on what the MethodResult constructor leaves in
        ' them. With ignoreWarnings True, success follows whenever ErrorMessage is empty.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeGeneric, ISystemArguments.ClientTypeIndex.ClientTypeTest
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                Dim objName As String = Me.ClassNameAsWords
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
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The base overload is given a fresh instance that has only mSysArgs and no transaction.
        Return DeleteRecordsByIds(New GardeLinApiConnectionMarketer(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Delete all records. No events will be broadcast, no checks are made for children.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The new filter is not cleared, so the constructor's default DeletedDate parameter still
        ' applies to this bulk delete.
        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        Return DeleteRecordsByFilterArguments(CType(filterArgs, IFilterArguments), False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled, so this always reports success. DeleteRecord still calls it, in
    ''' order, before running its delete command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for GardeLin Api Connection Marketer", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As GardeLinApiConnectionMarketer.FilterArguments

        ' Without EnforceDelete the filter keeps its default DeletedDate parameter. With it, that
        ' parameter is dropped. EnforceDelete is an object-level flag, so SaveCheckedListData
        ' turning it on changes what the two DeleteRecordsBy methods below match on later calls.
        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments

        If EnforceDelete Then

            ' Clear all filters, so we bypass any default filters. Especially the 
            ' deleted date one !
            filterArgs.ClearFilterParameters()

        End If

        Return filterArgs

    End Function

    Public Function DeleteRecordsByGardeLinApiConnectionId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs = GetDeleteFilterArguments()
        With filterArgs
            ' Example: value 5 targets every link of connection 5 that the filter lets through,
            ' and events are broadcast only if bBroadCastEvents is True.
            .GardeLinApiConnectionId("=") = value
            Return DeleteRecordsByFilterArguments(CType(filterArgs, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
        End With

    End Function


    Public Function DeleteRecordsByMarketerId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs = GetDeleteFilterArguments()
        With filterArgs
            ' The same pattern as the connection delete, keyed on one marketer across all
            ' connections.
            .MarketerId("=") = value
            Return DeleteRecordsByFilterArguments(CType(filterArgs, IFilterArguments), bBroadCastEvents, bIgnoreWarnings)
        End With

    End Function

    Public Overrides Sub ReActivateRecord(value As Object)

        ' The literal string is never empty, so reactivation always runs.
        If Not "DeletedDate".Length = 0 Then

            ' A separate instance in the same transaction does the work, so this object's own row,
            ' flags and OldId are left untouched.
            Dim record As New GardeLinApiConnectionMarketer(mSysArgs, mDbTransaction)
            Dim result As IMethodResult
            result = record.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ' The old deletion time minus one minute goes to the child step. Example: deleted at
            ' 10:30, so children are reactivated from 10:29. The value is taken before DeletedDate
            ' is cleared on the next line.
            Dim oldDate = record.DeletedDate.AddMinutes(-1)
            record.DeletedDate = Constants.EmptyDateValue
            ' Clearing DeletedDate also clears RecordIsDeleted through the property setter. A
            ' failed open or save throws ApplicationException with the result's message, so the
            ' child step never runs.
            result = record.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(result.ErrorMessage)
            End If

            Me.ReActivateChildRecords(value, oldDate)

        End If

    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)


    End Sub


    Public Function GardeLinApiConnectionMarketers() As IQueryable(Of GardeLinApiConnectionMarketer)
        ' A new FilterArguments carries the default DeletedDate parameter, so this lists only what
        ' that default lets through.
        Return GardeLinApiConnectionMarketers(New FilterArguments())
    End Function

    ''' <summary>
    ''' Loads whole rows with the same column list as FieldNames.OpenRecordSelect and builds one
    ''' object per row, each sharing mSysArgs and mDbTransaction. No ORDER BY is used, and the
    ''' IQueryable wraps an in-memory array, so later LINQ operators run in memory rather than as
    ''' SQL.
    ''' </summary>
    Private Function GardeLinApiConnectionMarketers(filterArgs As IFilterArguments) As IQueryable(Of GardeLinApiConnectionMarketer)
        With New List(Of GardeLinApiConnectionMarketer)()
            Dim datTable As DataTable

            Const SELECT_SQL As String = "SELECT  GardeLinApiConnectionMarketerId, GardeLinApiConnectionId, MarketerId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[GardeLinApiConnectionMarketer]"
            Dim orderBySql As String = String.Empty

            Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SELECT_SQL, orderBySql)
                datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            End Using

            Dim record As GardeLinApiConnectionMarketer
            For Each myRow As DataRow In datTable.Rows
                record = New GardeLinApiConnectionMarketer(mSysArgs, mDbTransaction)
                record.OpenRecordByDataRow(myRow)
                .Add(record)
            Next
            Return .ToArray.AsQueryable()
        End With
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Returns a datatable with a list of records using the specified filter
    ''' </summary>
    ''' <param name="filterArgs">Filter</param>
    ''' <returns>Record Data</returns>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim sql As String, sqlPrefix As String, sqlSuffix As String, whereFilter As String
        ' Generic and Test clients get their table from DalvaVanProvider. The SQL path supports
        ' only an empty OptionalStringArgument; any other value throws SystemException before a
        ' query is built.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeGeneric, ISystemArguments.ClientTypeIndex.ClientTypeTest
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlPrefix = LIST_SQL
                        sqlSuffix = LIST_SQL_ORDER_BY
                        sql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the filter, and the same filter object goes to
                ' CreateCommand, which supplies the parameter values.
                whereFilter = Data.CreateWhereFromArrayList(filterArgs)

                Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlPrefix, whereFilter, sqlSuffix, sql)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New GardeLinApiConnectionMarketer.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns a datatable with an ID and description pair suitable for populating a combo control from
    ''' </summary>
    ''' <param name="filterArgs">Filter</param>
    ''' <returns>Combo lookup data</returns>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim orderBySql As String, sqlPrefix As String, sqlSuffix As String, whereFilter As String

        ' Unlike the other list methods, this one has no DalvaVanProvider branch, so Generic and
        ' Test clients also build SQL here.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSuffix = ""
                orderBySql = ""
                ' LEFT OUTER JOIN keeps links whose connection row is absent, which then show a
                ' null URL. Rows are sorted by URL rather than by id.
                sqlPrefix = "SELECT  [dbo].[GardeLinApiConnectionMarketer].GardeLinApiConnectionMarketerId As [ID], [dbo].[GardeLinApiConnection].GardeLinApiUrl AS [GardeLin Api Connection] FROM [dbo].[GardeLinApiConnectionMarketer]  LEFT OUTER JOIN [dbo].[GardeLinApiConnection] ON [dbo].[GardeLinApiConnectionMarketer].GardeLinApiConnectionId = [dbo].[GardeLinApiConnection].GardeLinApiConnectionId"
                orderBySql = " ORDER BY dbo.GardeLinApiConnection.GardeLinApiUrl ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereFilter = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlPrefix, whereFilter, orderBySql, sqlSuffix)

    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        ' Starts from an empty array. GetMappedFieldNames supplies the columns, and the table is
        ' then checked to see whether any other row repeats this row's values in them.
        Dim primaryKeys(-1) As String
        primaryKeys = GetMappedFieldNames(primaryKeys)
        Return Data.IsRecordUniqueInDataTable(datTable, row, primaryKeys)

    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs:=filterArgs, orderBySql:=orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim sqlPrefix As String, sqlSuffix As String, whereFilter As String

        ' Nothing is replaced with a fresh filter, so a caller can ask for the full list without
        ' building one. The default DeletedDate parameter then applies.
        If filterArgs Is Nothing Then
            filterArgs = New GardeLinApiConnectionMarketer.FilterArguments()
        End If

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Use the generic FetchList to return a full list 
                sqlPrefix = "SELECT [dbo].[GardeLinApiConnectionMarketer].GardeLinApiConnectionMarketerId AS [ID], [dbo].[GardeLinApiConnection].GardeLinApiConnectionId, [dbo].[GardeLinApiConnection].GardeLinApiUrl AS [GardeLin Api Connection], [dbo].[Marketer].MarketerId, [dbo].[Marketer].MarketerDescription AS [Marketer], [dbo].[GardeLinApiConnectionMarketer].DeletedDate AS [Deleted Date], [dbo].[GardeLinApiConnectionMarketer].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[GardeLinApiConnectionMarketer]  INNER JOIN dbo.[GardeLinApiConnection] ON [dbo].[GardeLinApiConnectionMarketer].[GardeLinApiConnectionId] = dbo.[GardeLinApiConnection].[GardeLinApiConnectionId] INNER JOIN dbo.[Marketer] ON [dbo].[GardeLinApiConnectionMarketer].[MarketerId] = dbo.[Marketer].[MarketerId]"
                sqlSuffix = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereFilter = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sqlPrefix, whereFilter, orderBySql, sqlSuffix)
    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeGeneric, ISystemArguments.ClientTypeIndex.ClientTypeTest
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are defined on the database path, so every call from other client
                ' types throws.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeGeneric, ISystemArguments.ClientTypeIndex.ClientTypeTest
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names are defined on the database path, so every call returns False
                ' with errmsg set.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function


    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientTypeGeneric, ISystemArguments.ClientTypeIndex.ClientTypeTest
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' Same as the string overload: on the database path every name is rejected and
                ' errMsg explains why.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region

#End Region

#Region " Rad Generated Container Sql Search Methods Start "

#Region " Special List Methods Start "

#Region " Get Particular Lists Start"

    ''' <summary>
    ''' Returns a list of objects of type 'GardeLinApiConnectionMarketer'.
    ''' </summary>
    ''' <returns>List of 'GardeLinApiConnectionMarketer' objects.</returns>
    Public Function ListAsGardeLinApiConnectionMarketers() As List(Of GardeLinApiConnectionMarketer)
        ' Passing Nothing gives CreateCommand no filter at all, so unlike
        ' GardeLinApiConnectionMarketers this does not add the default DeletedDate parameter.
        Return ListAsGardeLinApiConnectionMarketers(Nothing)
    End Function

    ''' <summary>
    ''' Returns a list of objects of type 'GardeLinApiConnectionMarketer'.
    ''' </summary>
    ''' <returns>List of 'GardeLinApiConnectionMarketer' objects.</returns>
    Private Function ListAsGardeLinApiConnectionMarketers(filterArgs As IFilterArguments) As List(Of GardeLinApiConnectionMarketer)
        With New List(Of GardeLinApiConnectionMarketer)()
            Dim datTable As DataTable

            Const SELECT_SQL As String = "SELECT  GardeLinApiConnectionMarketerId, GardeLinApiConnectionId, MarketerId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[GardeLinApiConnectionMarketer]"
            Dim orderBySql As String = String.Empty

            Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SELECT_SQL, orderBySql)
                datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
            End Using

            Dim record As GardeLinApiConnectionMarketer
            For Each myRow As DataRow In datTable.Rows
                record = New GardeLinApiConnectionMarketer(mSysArgs, mDbTransaction)
                record.OpenRecordByDataRow(myRow)
                .Add(record)
            Next

            Return .ToList()
        End With
    End Function

#Region " Get Particular Lists "

    ''' <summary>
    ''' Returns a list of objects of type GardeLinApiConnectionMarketer based on a GardeLinApiConnectionId value.
    ''' </summary>
    ''' <param name="value">GardeLinApiConnectionId value.</param>
    ''' <param name="deletedDate">Deleted Date from this date time onwards</param>
    ''' <returns>List of GardeLinApiConnectionMarketer classes.</returns>
    Public Function GardeLinApiConnectionMarketersByGardeLinApiConnectionId(value As Integer, deletedDate As DateTime) As IQueryable(Of GardeLinApiConnectionMarketer)

        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        With filterArgs
            ' Example: value 5 and deletedDate EmptyDateValue return the links of connection 5
            ' whose DeletedDate is on or after EmptyDateValue. Passing the current time narrows
            ' the result to rows deleted from now on.
            .DeletedDate(">=") = deletedDate
            .GardeLinApiConnectionId("=") = value
            Return GardeLinApiConnectionMarketers(CType(filterArgs, IFilterArguments))
        End With

    End Function

    ''' <summary>
    ''' Returns a datatable with a list of records using the specified filter
    ''' </summary>
    ''' <param name="value">GardeLinApiConnectionId value.</param>
    ''' <param name="deletedDate">Deleted Date from this date time onwards</param>
    ''' <returns>Record Data</returns>
    Public Function ListAsDataTableByGardeLinApiConnectionId(value As Integer, deletedDate As DateTime) As DataTable

        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        With filterArgs
            ' Same filter as above, with the output in the ListAsDataTable column layout.
            .DeletedDate(">=") = deletedDate
            .GardeLinApiConnectionId("=") = value
            Return ListAsDataTable(CType(filterArgs, IFilterArguments))
        End With

    End Function

    ''' <summary>
    ''' Returns a list of objects of type GardeLinApiConnectionMarketer based on a GardeLinApiConnectionId value.
    ''' </summary>
    ''' <param name="value">GardeLinApiConnectionId value.</param>
    ''' <param name="deletedDate">Deleted Date from this date time onwards</param>
    ''' <returns>List of GardeLinApiConnectionMarketer classes.</returns>
    Public Function ListAsGardeLinApiConnectionMarketersByGardeLinApiConnectionId(value As Integer, deletedDate As DateTime) As List(Of GardeLinApiConnectionMarketer)

        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        With filterArgs
            ' Same filter as above, loaded as a List of full objects instead of an IQueryable.
            .DeletedDate(">=") = deletedDate
            .GardeLinApiConnectionId("=") = value
            Return ListAsGardeLinApiConnectionMarketers(CType(filterArgs, IFilterArguments))
        End With

    End Function

    Public Function FetchListForComboControlByGardeLinApiConnectionId(value As Integer, deletedDate As DateTime) As DataTable

        ' Return the data for a combo control based on the GardeLinApiConnectionId.
        ' Usually this would execute the 'List' custom fetch, but we use the
        ' generic 'FetchListForCombo' call to save some code.
        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        With filterArgs
            ' The filter goes to the combo fetch, so its URL join and sort apply.
            .DeletedDate(">=") = deletedDate
            .GardeLinApiConnectionId("=") = value
            Return FetchListForComboControl(CType(filterArgs, IFilterArguments))
        End With

    End Function

    ''' <summary>
    ''' Returns a list of objects of type GardeLinApiConnectionMarketer based on a MarketerId value.
    ''' </summary>
    ''' <param name="value">MarketerId value.</param>
    ''' <param name="deletedDate">Deleted Date from this date time onwards</param>
    ''' <returns>List of GardeLinApiConnectionMarketer classes.</returns>
    Public Function GardeLinApiConnectionMarketersByMarketerId(value As Integer, deletedDate As DateTime) As IQueryable(Of GardeLinApiConnectionMarketer)

        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        With filterArgs
            ' The same pattern as the connection lookups, keyed on one marketer across all
            ' connections.
            .DeletedDate(">=") = deletedDate
            .MarketerId("=") = value
            Return GardeLinApiConnectionMarketers(CType(filterArgs, IFilterArguments))
        End With

    End Function

    ''' <summary>
    ''' Returns a datatable with a list of records using the specified filter
    ''' </summary>
    ''' <param name="value">MarketerId value.</param>
    ''' <param name="deletedDate">Deleted Date from this date time onwards</param>
    ''' <returns>Record Data</returns>
    Public Function ListAsDataTableByMarketerId(value As Integer, deletedDate As DateTime) As DataTable

        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .MarketerId("=") = value
            Return ListAsDataTable(CType(filterArgs, IFilterArguments))
        End With

    End Function

    ''' <summary>
    ''' Returns a list of objects of type GardeLinApiConnectionMarketer based on a MarketerId value.
    ''' </summary>
    ''' <param name="value">MarketerId value.</param>
    ''' <param name="deletedDate">Deleted Date from this date time onwards</param>
    ''' <returns>List of GardeLinApiConnectionMarketer classes.</returns>
    Public Function ListAsGardeLinApiConnectionMarketersByMarketerId(value As Integer, deletedDate As DateTime) As List(Of GardeLinApiConnectionMarketer)

        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .MarketerId("=") = value
            Return ListAsGardeLinApiConnectionMarketers(CType(filterArgs, IFilterArguments))
        End With

    End Function

    Public Function FetchListForComboControlByMarketerId(value As Integer, deletedDate As DateTime) As DataTable

        ' Return the data for a combo control based on the MarketerId.
        ' Usually this would execute the 'List' custom fetch, but we use the
        ' generic 'FetchListForCombo' call to save some code.
        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .MarketerId("=") = value
            Return FetchListForComboControl(CType(filterArgs, IFilterArguments))
        End With

    End Function

    ''' <summary>
    ''' Returns a list of objects of type GardeLinApiConnectionMarketer based on a DeletedDate value.
    ''' </summary>
    ''' <param name="value">DeletedDate value.</param>
    ''' <returns>List of GardeLinApiConnectionMarketer classes.</returns>
    Public Function GardeLinApiConnectionMarketersByDeletedDate(value As DateTime) As IQueryable(Of GardeLinApiConnectionMarketer)

        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        With filterArgs
            ' Only the date bound is set, on top of the default DeletedDate parameter the
            ' constructor adds.
            .DeletedDate(">=") = value
            Return GardeLinApiConnectionMarketers(CType(filterArgs, IFilterArguments))
        End With

    End Function

    ''' <summary>
    ''' Returns a datatable with a list of records using the specified filter
    ''' </summary>
    ''' <param name="value">DeletedDate value.</param>
    ''' <returns>Record Data</returns>
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable

        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
            Return ListAsDataTable(CType(filterArgs, IFilterArguments))
        End With

    End Function

    ''' <summary>
    ''' Returns a list of objects of type GardeLinApiConnectionMarketer based on a DeletedDate value.
    ''' </summary>
    ''' <param name="value">DeletedDate value.</param>
    ''' <returns>List of GardeLinApiConnectionMarketer classes.</returns>
    Public Function ListAsGardeLinApiConnectionMarketersByDeletedDate(value As DateTime) As List(Of GardeLinApiConnectionMarketer)

        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
            Return ListAsGardeLinApiConnectionMarketers(CType(filterArgs, IFilterArguments))
        End With

    End Function

    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable

        ' Return the data for a combo control based on the DeletedDate.
        ' Usually this would execute the 'List' custom fetch, but we use the
        ' generic 'FetchListForCombo' call to save some code.
        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
            Return FetchListForComboControl(CType(filterArgs, IFilterArguments))
        End With

    End Function

#End Region

#End Region

#Region " Get Record Count Methods Start "

#Region " Get Record Count Methods "

    ''' <summary>
    ''' Returns a count of GardeLinApiConnectionMarketer records using the specified filter
    ''' </summary>
    ''' <param name="value">GardeLinApiConnectionId value</param>
    ''' <param name="deletedDate">Deleted Date from this date time onwards</param>
    ''' <returns>Number of GardeLin Api Connection Marketers</returns>
    Public Function RecordCountByGardeLinApiConnectionId(value As Integer, deletedDate As DateTime) As Integer

        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        With filterArgs
            ' Counts with the same filter as the connection list, so the count matches the number
            ' of rows that list would load.
            .DeletedDate(">=") = deletedDate
            .GardeLinApiConnectionId("=") = value
            Return RecordCount(CType(filterArgs, IFilterArguments))
        End With

    End Function

    ''' <summary>
    ''' Returns a count of GardeLinApiConnectionMarketer records using the specified filter
    ''' </summary>
    ''' <param name="value">MarketerId value</param>
    ''' <param name="deletedDate">Deleted Date from this date time onwards</param>
    ''' <returns>Number of GardeLin Api Connection Marketers</returns>
    Public Function RecordCountByMarketerId(value As Integer, deletedDate As DateTime) As Integer

        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        With filterArgs
            ' Counts the links of one marketer. ValidateRecordUsingDatabase uses the same
            ' RecordCount call with a "<>" connection filter.
            .DeletedDate(">=") = deletedDate
            .MarketerId("=") = value
            Return RecordCount(CType(filterArgs, IFilterArguments))
        End With

    End Function

    ''' <summary>
    ''' Returns a count of GardeLinApiConnectionMarketer records using the specified filter
    ''' </summary>
    ''' <param name="value">DeletedDate value</param>
    ''' <returns>Number of GardeLin Api Connection Marketers</returns>
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer

        Dim filterArgs As New GardeLinApiConnectionMarketer.FilterArguments()
        With filterArgs
            ' Counts rows whose DeletedDate is on or after the given value.
            .DeletedDate(">=") = value
            Return RecordCount(CType(filterArgs, IFilterArguments))
        End With

    End Function

#End Region

#End Region

#End Region

#Region "New Methods"

    ''' <summary>
    ''' The constructors only forward their arguments. The shared setup happens in NewCommon, which
    ''' the base class is expected to call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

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

    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ' ClassNameAsWords feeds the messages built in DeleteRecord, for example "Unable to delete
        ' GardeLin Api Connection Marketer ...".
        Me.ClassNameAsWords = ClassNameToText
        ' Change the following line if the record does not have a date deleted field.
        Me.UsesDeletedDate = True

    End Sub
#End Region

#Region " FilterArguments Defined "

    ''' <summary>
    ''' Each property works like an indexer whose argument is the comparison operator. Setting one
    ''' adds a condition on the table-qualified column, for example .MarketerId("&lt;&gt;") = 4.
    ''' Reading one returns the stored value, or 0, DateTime.MinValue or Nothing when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Id Start"

        ''' <summary>
        ''' GardeLinApiConnectionMarketerId
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The filter name "Id" points at the primary key column, which is why
                ' GetPropertysFieldName maps the member ID to the same column.
                Return MyBase.GetFilterValue(Of Integer)(GardeLinApiConnectionMarketer.TABLE_NAME, "GardeLinApiConnectionMarketerId", 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(GardeLinApiConnectionMarketer.TABLE_NAME, "GardeLinApiConnectionMarketerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

#End Region

#Region " GardeLinApiConnectionId Start "

        ''' <summary>
        ''' GardeLin Api Connection
        ''' </summary>
        Public Property GardeLinApiConnectionId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(GardeLinApiConnectionMarketer.TABLE_NAME, GardeLinApiConnectionMarketer.DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(GardeLinApiConnectionMarketer.TABLE_NAME, GardeLinApiConnectionMarketer.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

#End Region

#Region " MarketerId Start "

        ''' <summary>
        ''' Marketer
        ''' </summary>
        Public Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(GardeLinApiConnectionMarketer.TABLE_NAME, "MarketerId", 0)
            End Get
            Set(value As Integer)
                MyBase.SetFilter(GardeLinApiConnectionMarketer.TABLE_NAME, "MarketerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

#End Region

#Region " DeletedDate Start"

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(GardeLinApiConnectionMarketer.TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                MyBase.SetFilter(GardeLinApiConnectionMarketer.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to window on DeletedDate through the base SetDateRange, instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(GardeLinApiConnectionMarketer.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

#End Region

#Region " CreatedDateTime Start"

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(GardeLinApiConnectionMarketer.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(value As DateTime)
                MyBase.SetFilter(GardeLinApiConnectionMarketer.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(GardeLinApiConnectionMarketer.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

#End Region

#Region " ConcurTimeStamp Start"

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(GardeLinApiConnectionMarketer.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                MyBase.SetFilter(GardeLinApiConnectionMarketer.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

        Public Sub New()
            MyBase.New()

            ' Every new filter starts with this DeletedDate condition. Code that must also see
            ' soft-deleted rows calls ClearFilterParameters first, as the Id lookups and
            ' GetDeleteFilterArguments do.
            MyBase.AddDefaultDeletedDateParameter(GardeLinApiConnectionMarketer.TABLE_NAME, "DeletedDate")

        End Sub

    End Class

#End Region

#Region " FieldNames Defined "

    Public Class FieldNames
        Public Const Id As String = "GardeLinApiConnectionMarketerId"

        Public Const GardeLinApiConnectionMarketerId As String = "GardeLinApiConnectionMarketerId"
        Public Const GardeLinApiConnectionId As String = "GardeLinApiConnectionId"
        Public Const MarketerId As String = "MarketerId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The same text as GetOpenRecordSelect and the SELECT_SQL constants in the two list
        ''' loaders. A column added to the table must be added to each copy.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  GardeLinApiConnectionMarketerId, GardeLinApiConnectionId, MarketerId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[GardeLinApiConnectionMarketer]"
        Public Shared Function ToArray() As String()
            ' Six entries, indices 0 to 5, in the same order as the SELECT lists and the columns
            ' made in mDataTableInit. GetFieldNames and InitDataRow depend on this order, so add a
            ' new column in all of those places.
            Return New String(5) {GardeLinApiConnectionMarketer.FieldNames.GardeLinApiConnectionMarketerId, GardeLinApiConnectionMarketer.FieldNames.GardeLinApiConnectionId, GardeLinApiConnectionMarketer.FieldNames.MarketerId, GardeLinApiConnectionMarketer.FieldNames.DeletedDate, GardeLinApiConnectionMarketer.FieldNames.CreatedDateTime, GardeLinApiConnectionMarketer.FieldNames.ConcurTimeStamp}
        End Function

        Public Sub New()
        End Sub

    End Class

#End Region

    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  GardeLinApiConnectionMarketerId, GardeLinApiConnectionId, MarketerId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[GardeLinApiConnectionMarketer]"
    End Function

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A Nothing row is created first, so RecordData can fill a freshly constructed object
            ' without AddNew.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            ' The key, new-record flag and deletion flag are all derived from the copied values.
            ' Example: data with key 0 gives mbIsNew True and OldId 0, so the next save inserts.
            ' Data with key 42 gives OldId 42 and an update.
            Me.OldId = Me.ID
            mbIsNew = CInt(mDataRow("GardeLinApiConnectionMarketerId")) = 0
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

    Protected Overrides Sub mDataTableInit()

        ' Column order here matches FieldNames.ToArray.
        mDataTable = New DataTable()
        With mDataTable
            Dim column As DataColumn

            column = New DataColumn("GardeLinApiConnectionMarketerId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            ' The foreign keys default to -1 rather than 0, so a new row reads -1 until real ids
            ' are set.
            column = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            ' -1 is the "nothing chosen" value that the GardeLinApiConnection and Marketer
            ' properties turn into a blank object.
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn("MarketerId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)

            ' CreatedDateTime gets no default and stays DBNull until AddNew sets it, which is why
            ' its getter checks for DBNull.
            column = New DataColumn("DeletedDate", GetType(DateTime))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(column)

            ' The timestamp column starts empty. The first real value comes from the database
            ' through the save's output parameter or from an opened row.
            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

        End With

    End Sub

#End Region

#End Region

    Public Function GetMarketersLinkedToApiConnections() As IEnumerable(Of Integer)
        ' Raw SQL with no filter object, so soft-deleted links count too. DISTINCT returns each
        ' marketer once, however many rows link it.
        Dim sql = "SELECT distinct MarketerId FROM GardeLinApiConnectionMarketer"

        ' The cast only succeeds when mSysArgs is an Torvovia.Core.SystemArguments; any other
        ' implementation throws InvalidCastException.
        Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(mSysArgs, Torvovia.Core.SystemArguments).Db

        Dim datTable As DataTable
        Try
            Dim dbCommand As DbCommand = db.GetSqlStringCommand(sql)
            ' Runs through the shared Data helper inside this object's transaction, when one is
            ' set.
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, MyBase.mDbTransaction, dbCommand)
        Catch ex As Exception
            Throw ex
        End Try
        ' Each row's MarketerId is turned into an Integer through NzInt, and the ids come back as
        ' a List in the order the query returned them.
        Return (From dr In datTable
                Select dr.NzInt("MarketerId")).ToList()
    End Function

End Class
