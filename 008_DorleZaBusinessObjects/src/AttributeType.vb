' Manages rows of the [dbo].[AttributeType] table as a business object that holds one record in a
' single-row DataTable and exposes its columns as properties. Open, save, delete and list calls
' branch on the client type: WinRAD and Web clients hand the work to DalvaVanProvider, while other
' clients build SQL here and run it through Torvovia.Core.Data. Saving depends on a timestamp
' handshake. Each UPDATE sends the row's ConcurTimeStamp, the server's new value is stored
' afterwards, and OldId holds the key the next update targets. DeletedDate drives both the
' RecordIsDeleted flag and the default filter parameter that each new FilterArguments adds. The
' nested FieldNames class lists the columns that OpenRecordSelect and the data table share.
Imports System.Text
Imports System.Reflection
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Class used to manage the Attribute Type table.
''' </summary>    
<DataContract()>
Public Class AttributeType : Inherits Torvovia.Core.BaseBusinessClass

#Region " Class Framework "

    Public SkipDbUniquesness As Boolean

#Region " Constants "

    Public Const DISPLAY_FIELDNAME As String = "AttributeType"

    Public Const ClassNameToText As String = "Attribute Type"
    ''' <summary>
    ''' TABLE_NAME is the key every FilterArguments filter is stored under, so it must match the
    ''' bracketed form used in the SELECT statements.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[AttributeType]"

#End Region


#Region " Class Constants "

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message under the timestamp field's name when the
    ''' stored timestamp no longer matches.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' IsTimeStampCurrent and SaveRecord both test this name's length. With the current non-empty
    ''' value, the concurrency lookup and the timestamp read-back after each save both run.
    ''' </summary>
    Private Const ConcurTimeStampFieldName As String = FieldNames.ConcurTimeStamp
    ''' <summary>
    ''' Only the direct-database path of ListAsDataTable uses this query. The key column keeps its
    ''' own name, while the descriptive column is aliased with a space.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT AttributeTypeId, AttributeType As [Attribute Type] FROM [dbo].[AttributeType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AttributeType"

#End Region


    ''' <summary>
    ''' Factory Method to return a new instance of the datas filter arguments class.
    ''' </summary>
    ''' <returns>IFilterArguments</returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments

        ' Returns this class's nested FilterArguments, whose constructor adds the default
        ' DeletedDate parameter.
        Return New FilterArguments

    End Function

    ''' <summary>
    ''' Utility function to return the internal field name for a View Model Property
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        ' Maps a view-model member to its column for filter expressions. Only the five names below
        ' are recognised, and "ID" is the one translated to a differently named column (the key).
        ' Any other member name throws NotSupportedException.
        Select Case m.Name
            Case "ID"
                Return "AttributeTypeId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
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

#End Region

#Region " Overloads Properties "

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String

        ' ToString delegates to UniqueDescription, so controls that call ToString show the
        ' descriptive value; for example, an esp of "Colour" displays as "Colour".
        Return UniqueDescription

    End Function

    ''' <summary>
    ''' Returns a unique description for the user interface. ToString can now safely be used for the 'Text' property of combo boxes, datagrids etc.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder starts empty and nothing is added before the descriptive field, so the
            ' comma branch below is not taken and the result is just esp.
            Dim sb As New StringBuilder

            'Nothing to add to this class

            'Add a comma before the description field.
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            'Add the descriptive field.
            sb.Append(esp)

            Return sb.ToString

        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Returns the name of the Primary Key Field
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "AttributeTypeId"
        End Get
    End Property

    ''' <exclude />
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            ' PrimaryKeyFieldName and ValueMember name the same identity column, so a bound
            ' combo's value is the Id while DisplayMember shows the descriptive text.
            Return "AttributeTypeId"
        End Get
    End Property

    ''' <exclude />
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Returns the name of the Database Table
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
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


#Region " Properties "

    Public Overrides Property ID() As Object
        Get
            ' A null key reads as 0, the same value the key column defaults to, so an unsaved
            ' record and a null key look alike to callers.
            If IsDBNull(mDataRow("AttributeTypeId")) Then
                Return 0
            Else
                Return mDataRow("AttributeTypeId")
            End If
        End Get
        Set(Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("AttributeTypeId") = DBNull.Value
            Else
                mDataRow("AttributeTypeId") = Value
            End If
        End Set
    End Property

    ''' <exclude />
    <RadPropertyKey("[dbo].[AttributeType]", DISPLAY_FIELDNAME)>
    <System.ComponentModel.DisplayName("Attribute Type")>
    <StringLength(50)>
    <Required(ErrorMessage:="Attribute Type is required")>
    Public Property esp() As String
        Get
            ' A new row holds the column default "", so this returns an empty string before any
            ' value is set.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' Surrounding spaces are trimmed on every assignment, so "  Red " is stored as "Red".
            ' A value of only spaces becomes "" and then fails ValidateRecord's empty check.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <exclude />
    <RadPropertyKey("[dbo].[AttributeType]", "DeletedDate")>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' An unset Date (Nothing, which is Date.MinValue) is normalised to the shared empty
            ' marker, so both mean "not deleted". RecordIsDeleted becomes True for any other date,
            ' keeping the flag in step with the column on every assignment.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            Me.RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <exclude />
    <RadPropertyKey("[dbo].[AttributeType]", "CreatedDateTime")>
    <System.ComponentModel.DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The CreatedDateTime column has no default, so a row built without it holds DBNull;
            ' this getter returns Nothing (Date.MinValue) in that case.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <exclude />
    <RadPropertyKey("[dbo].[AttributeType]", "ConcurTimeStamp")>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As [Byte]()
        Get
            ' A null timestamp, as on a row that has not come back from the database, is returned
            ' as Nothing rather than as DBNull.
            If IsDBNull(mDataRow(Me.ConcurTimeStampFieldName)) = True Then
                Return Nothing
            Else
                Return mDataRow(Me.ConcurTimeStampFieldName)
            End If
        End Get

        Set(ByVal value As [Byte]())
            ' After a save, the server's new timestamp is written straight into the data row, not
            ' through this setter.
            mDataRow(Me.ConcurTimeStampFieldName) = value
        End Set
    End Property

#End Region


#Region " Public Functions "

    ''' <exclude />
    Public Overrides Sub AddNew()

        mbIsNew = True 'CRITICAL
        ' Resetting OldId keeps the previous record's key out of the next save's timestamp lookup
        ' and WHERE clause.
        OldId = 0
        Me.RecordIsDeleted = False

        'Create a data row for this object.
        mDataRow = CreateDataRow()

        'Init any required fields for the user interface (otherwise system dates will be used)
        mDataRow("CreatedDateTime") = DateTime.Now
        ' DeletedDate starts as the empty marker, so a new record counts as not deleted, matching
        ' the RecordIsDeleted = False above.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <exclude />
    Overrides Sub Clone()

        'STEP 1 - INIT THE DB OBJECT TO TREAT THE NEXT SAVE AS A NEW RECORD
        mbIsNew = True 'CRITICAL
        ' Clone keeps every field of the current row except the key. Because mbIsNew is set, the
        ' next SaveRecord issues an INSERT, and the retained timestamp is ignored because the
        ' insert's timestamp parameter is output-only.
        OldId = 0

        'STEP 2 - SET ANY OTHER OBJECT PROPERTIES THAT NEED CLEARING FOR A CLONED OBJECT.
        mDataRow("AttributeTypeId") = 0

    End Sub


    ''' <summary>
    ''' Returns True if a record exists that matches the filterargs 
    ''' </summary>
    ''' <param name="filterArgs">Filter Args that match the records to check for existence</param>
    ''' <returns></returns>
    ''' <remarks>This function uses the base class function but is needed for Visual Studio Integration Manager</remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Returns True if a record exists based on the value passed.
    ''' </summary>
    ''' <param name="value">Value - Usually the primary key value.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        'Validation
        If IsDBNull(value) Then Return False

        'Setup the filter arguments
        Dim args As New FilterArguments
        ' The parameters are cleared before the Id is set, so the lookup is driven by the Id
        ' filter.
        With args
            .ClearFilterParameters()
            .Id = value
        End With

        Return Me.RecordExists(args)

    End Function


    ''' <summary>
    ''' Will return a data row with all of the fields available in the dataset. There is an option to specify
    ''' whether all of the available fields are returned (default) or a specified list of fields.
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        ' A throwaway AttributeType, built on the same arguments and transaction, supplies a blank
        ' row from its own table with the column defaults (Id 0, empty text, empty deleted date).
        ' That template and every name in FieldNames.ToArray are handed to the base overload.
        Dim dat As DataRow = (New AttributeType(mSysArgs, mDbTransaction)).mDataTable.NewRow
        Me.InitDataRow(dataRow, dat, FieldNames.ToArray)

    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function


#End Region


#Region " Open Record "

    ''' <exclude />
    Public Overrides Function GetFieldNames() As String()

        ' Returns the same five names, in the same order, as OpenRecordSelect and the columns
        ' built in mDataTableInit.
        Return FieldNames.ToArray

    End Function

    ''' <exclude />
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult

        ' CInt of Nothing is 0, so a missing value is reported as a SystemError before any query
        ' runs. A value that cannot convert to Integer throws InvalidCastException instead of
        ' returning a result.
        If CInt(value) = 0 Then

            'Opening a record where no ID is specified is usually a setup problem during development.
            Return New MethodResult(IMethodResult.MethodResultStatus.SystemError, "Unable to open record where Id has not been specified.")

        Else

            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id = value
            End With
            Return OpenRecordByFilterArguments(args)

        End If

    End Function

    ''' <exclude />
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function


#End Region


#Region " Save "

    ''' <exclude />
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <exclude />
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim myResult As Torvovia.Interfaces.IMethodResult
        Dim action As IObjectEvents.zalbeRexAction
        Dim result As New Torvovia.Core.MethodResult

        ' The action is fixed while mbIsNew still separates insert from update. The local path
        ' clears mbIsNew only after a successful save, so the first save's audit and event see
        ' OnNew.
        If Me.mbIsNew = True Then
            action = IObjectEvents.zalbeRexAction.OnNew
        Else
            action = IObjectEvents.zalbeRexAction.OnUpdate
        End If

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinRAD, ISystemArguments.ClientTypeIndex.Web

                ' Remote clients hand the whole save to DalvaVanProvider. None of the local
                ' validation, concurrency check or HasChanges short-cut runs here, and events
                ' are broadcast only when the provider reports success.
                Dim rslt As New Torvovia.Core.MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, rslt.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, Me.ID)
                    End If
                    rslt.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rslt.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                myResult = rslt

            Case Else

                ' This is the direct-database path. ReOpenRequired is cleared on entry and set
                ' again only when the UPDATE matches no row.
                Me.ReOpenRequired = False

                'Check that all business rules are met.
                Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = Me.ValidateRecord()
                ' Both checks fill the same list; the database check adds the concurrency error.
                ' Errors are tested before HasChanges, so an invalid record is rejected even when
                ' nothing changed.
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then

                    Return New MethodResult(errors)

                ElseIf Me.HasChanges = False Then

                    ' A valid, unchanged record returns Success without touching the database, so
                    ' no audit, event or timestamp refresh happens.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                End If


                Try

                    ' mbIsNew picks the INSERT or UPDATE text and also sets the timestamp
                    ' parameter's direction, so the SQL and its parameters agree.
                    Dim cmd As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

                    'IF THE SAVE FAILED BECAUSE THE CONCUR TIMESTAMP HAS BEEN UPDATED SINCE RECORD WAS OPENED
                    If Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, cmd) = 0 Then
                        ' Zero rows affected means the UPDATE's key-and-timestamp WHERE matched
                        ' nothing. The row was removed, or another save changed its timestamp. The
                        ' caller gets status Deleted, and ReOpenRequired tells it to reload before
                        ' trying again.
                        Me.ReOpenRequired = True
                        Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Deleted)
                    End If

                    'Return the Primary key instead of the result me.m.
                    If Me.mbIsNew Then
                        ' For an insert, the SELECT after the INSERT put SCOPE_IDENTITY() into the
                        ' ReturnId output. The new key is copied into the row here so that OldId
                        ' can be set from it below.
                        mDataRow("AttributeTypeId") = CType(mDb.GetParameterValue(cmd, "ReturnId"), Integer)
                    End If

                    If Me.ConcurTimeStampFieldName.Length > 0 Then
                        ' Both batches reselect ConcurTimeStamp into the output parameter, so the
                        ' row now holds the server's current value and the next UPDATE's WHERE can
                        ' match.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    End If

                    ' The audit and the broadcast happen only after the command succeeded and the
                    ' key and timestamp are in place, so both report the stored Id.
                    Me.SaveRecordAudit(action)

                    ' AcceptChanges makes the row's current values its originals, marking the row
                    ' unchanged.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Me.Broadcast(action, Me.ID)

                    'Set OA's ID to the new ID returned from the server.
                    Me.OldId = Me.ID

                    ' mbIsNew is cleared last because the ReturnId read above depends on it still
                    ' being True. Later saves of this object then become UPDATEs keyed on OldId.
                    Me.mbIsNew = False

                    result.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception

                    ' Any exception in the Try block, including a failed cast of ReturnId, becomes
                    ' a failed MethodResult carrying the exception. If the exception happens
                    ' before OldId and mbIsNew are updated, they keep their old values.
                    result = New Torvovia.Core.MethodResult("Error Saving " & ClassNameToText, ex)

                End Try

                myResult = result

        End Select

        ' Only the two branch endings reach this line; the local path's validation and no-change
        ' exits return earlier.
        Return myResult


    End Function


    ''' <exclude />
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Dim myResult As Torvovia.Interfaces.IMethodResult

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinRAD, ISystemArguments.ClientTypeIndex.Web

                Dim rslt As New Torvovia.Core.MethodResult
                ' Remote clients delegate the whole checked-list update and get back only Success
                ' or Failed, with the provider's text in ErrorMessage.
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rslt.ErrorMessage) Then
                    rslt.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rslt.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                myResult = rslt

            Case Else

                Dim r As Integer = CType(parentId, Integer)

                Dim args As New FilterArguments
                With args

                    ' Checked values are processed in order. For each one the filter is cleared,
                    ' and when RecordExists reports no match, this object is reset with AddNew and
                    ' saved without broadcasting. The first failed save is returned unchanged and
                    ' stops the method. Both arrays must be non-null; an empty array skips its
                    ' loop.
                    For n As Integer = 0 To checkedValues.Length - 1
                        Dim recordId As Integer = CType(checkedValues(n), Integer)

                        .ClearFilterParameters()

                        'RECORD JOINING PARENT + CHILD DOES NOT EXIST, CREATE NEW RECORD
                        If Me.RecordExists(args) = False Then

                            Me.AddNew()

                            Dim result As Torvovia.Interfaces.IMethodResult = Me.SaveRecord(False)

                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                        End If

                    Next
                End With

                With args
                    For n As Integer = 0 To unCheckedValues.Length - 1

                        ' Each unchecked value becomes an Id filter. A value that does not convert
                        ' to Integer throws InvalidCastException out of this method.
                        Dim recordId As Integer = CType(unCheckedValues(n), Integer)

                        .ClearFilterParameters()
                        .Id = recordId

                        ' Existing rows are removed through DeleteRecordsByFilterArguments with
                        ' EnforceDelete set first. The flag stays set on this object after the
                        ' loop, and the first failing delete ends the method with its result.
                        If Me.RecordExists(args) = True Then

                            'OK TO DELETE? SOFT DELETE RECORD.
                            Me.EnforceDelete = True
                            Dim result As Torvovia.Interfaces.IMethodResult = Me.DeleteRecordsByFilterArguments(args, False, True)

                            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                        End If

                    Next

                End With
                ' Success is reached only when every save and delete above succeeded.
                myResult = New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

        Return myResult

    End Function

    ''' <exclude />
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <exclude />
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        SaveRecordDbCommandCreate = Nothing

        'FIRST GET INSERT or UPDATE SQL QUERY
        If Me.mbIsNew = True Then
            ' The SQL text follows mbIsNew, while parameter directions follow bIsInsert.
            ' SaveRecord passes mbIsNew for both, so an INSERT gets an output-only timestamp and
            ' an UPDATE gets an InputOutput one.
            SaveRecordDbCommandCreate = Me.CreateInsertDbCommand(myDb)
        Else
            SaveRecordDbCommandCreate = Me.CreateUpdateDbCommand(myDb)
        End If

        'SECONDLY, ADD PARAMETERS
        SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)

    End Function

    ''' <exclude />
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sql As New StringBuilder
        ' The INSERT writes only the descriptive column and DeletedDate; the key, CreatedDateTime
        ' and ConcurTimeStamp are not in its column list. The trailing SELECT reads the new key
        ' and timestamp back in the same batch.
        sql.Append("INSERT INTO [dbo].[AttributeType](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @AttributeType")
        sql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY() returns the identity created in the current scope, so the SELECT finds
        ' the row this batch inserted.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[AttributeType] WHERE AttributeTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString())

    End Function

    ''' <exclude />
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[AttributeType] SET ")
        ' The SET clause comes from the base class's SaveRecordUpdateSQLGet. The WHERE combines
        ' the key with the timestamp the record was read with, which is what makes a concurrent
        ' change affect zero rows.
        sql.Append(Me.SaveRecordUpdateSQLGet)
        sql.Append(" WHERE AttributeTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The second statement sets @ReturnId to the key, as the insert does, and reloads the
        ' timestamp written by the update.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[AttributeType] WHERE AttributeTypeId=@WhereId")

        Dim myCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString())
        ' WhereId uses OldId, the key as of the last open or save, rather than the current ID
        ' value.
        myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myCommand

    End Function


    ''' <exclude />
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' The parameter name comes from DISPLAY_FIELDNAME and must match the @AttributeType
        ' placeholder in both commands. The value is esp, already trimmed by its setter.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, esp)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        Dim concurParam As System.Data.SqlClient.SqlParameter
        ' The timestamp parameter is added through SqlClient directly, so the command from myDb
        ' must be a SqlCommand or DirectCast throws InvalidCastException.
        concurParam = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        If bIsInsert Then
            ' On insert there is no earlier timestamp to compare, so the parameter only receives
            ' the new value.
            concurParam.Direction = System.Data.ParameterDirection.Output
        Else
            ' On update the same parameter carries the opened timestamp into the WHERE clause and
            ' brings the new one back.
            concurParam.Direction = System.Data.ParameterDirection.InputOutput
            concurParam.Value = Me.ConcurTimeStamp
        End If

        ' ReturnId is added for both commands because both batches assign it; SaveRecord reads it
        ' only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <exclude />
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = New List(Of Torvovia.Interfaces.IValidateRecordResult)


        ' The only rule checked here is a non-empty descriptive value, so whitespace-only input
        ' fails too because esp trims on set. The StringLength(50) attribute on esp is not checked
        ' by this method.
        If String.IsNullOrEmpty(esp) Then
            ' Require that a attributeType be specified.
            errors.Add(New ValidateRecordResult(Me.DISPLAY_FIELDNAME, "Attribute Type must be specified."))
        End If


        Return errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

        'Check the current time stamp on this record against the server.
        If Me.IsTimeStampCurrent() = False Then
            ' The error is filed under the timestamp field name, keeping it separate from the
            ' descriptive field's error.
            errors.Add(New ValidateRecordResult(Me.ConcurTimeStampFieldName, ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' With the current constant this guard is not taken. It skips the lookup only when the
        ' timestamp field name is empty.
        If ConcurTimeStampFieldName.Length = 0 Then
            Return True
        End If

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            ' The lookup pairs OldId with the timestamp held in the row. It tests whether the
            ' stored row still carries the value this object was opened or last saved with.
            .Id = Me.OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With

        Return Me.IsTimeStampCurrent(args)

    End Function


#End Region


#Region " Delete "

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim myResult As Torvovia.Interfaces.IMethodResult

        ' Equals compares both type and value. A boxed Integer 0 is rejected here, but a Long 0 or
        ' the string "0" passes through to the later steps.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.SystemError, "Unable to delete " & Me.ClassNameAsWords & " & record where AttributeTypeId has not been specified.")
        End If

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinRAD, ISystemArguments.ClientTypeIndex.Web

                Dim rslt As New Torvovia.Core.MethodResult
                ' Remote clients pass EnforceDelete to the provider along with the Id, and the
                ' OnDelete event goes out only when the provider reports success.
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, rslt.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.OnDelete, value)
                    End If
                    rslt.Result = IMethodResult.MethodResultStatus.Success
                Else

                    rslt.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                myResult = rslt

            Case Else

                'SYSTEM VALIDATION
                Try

                    'Open record !!!! ESSENTIAL IN CASE THERE IS AN FIELD CHECKING FOR INCOMMING RECORDS.
                    myResult = Me.OpenRecord(value)
                    ' OpenRecord loads the record being deleted into this object so its
                    ' DeletedDate can be tested. A failure to open is returned unchanged.
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return myResult
                    ElseIf Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        ' A DeletedDate earlier than the server's current date is treated as
                        ' already deleted. Unless EnforceDelete is set, Success is returned
                        ' without the delete, audit or event.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If


                    '1. DELETE THE CHILD RECORDS IF ANY AND IF ALLOWED. SHOW USER OK OPTION FIRST
                    myResult = DeleteRecordOK(value, True)
                    ' DeleteRecordOK receives True for ignoreWarnings here regardless of the
                    ' caller's value, which is forwarded only to DeleteChildren. CInt(value)
                    ' throws for a non-numeric Id.
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult
                    myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult


                    'CREATE A DELETE DB COMMAND 
                    Dim args As New FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id = value
                    End With
                    ' The delete command is built by the base class from an Id-only filter; the
                    ' number of rows it affects is not checked.
                    Using cmd As DbCommand = Me.CreateDeleteDbCommand(args)
                        Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, cmd)

                    End Using


                    ' RecordIsDeleted is set only after the command ran without throwing.
                    Me.RecordIsDeleted = True
                    '5. CREATE AUDIT RECORD
                    Me.DeleteRecordAudit()

                    'Broadcast the event.
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.OnDelete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    'Handle  the error if you can, otherwise just return the system error.
                    If TypeOf ex Is SqlClient.SqlException Then
                        ' SQL Server error 547 is a constraint conflict and is turned into the
                        ' message from CreateForeignKeyConstraintErrorMessage. Every other
                        ' exception becomes a generic message with the exception attached.
                        If CType(ex, SqlClient.SqlException).Number = 547 Then 'Handle foreign key errors
                            Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Attribute Type' Record: " & ex.Message, ex)
                End Try
        End Select
        ' Only the remote branch reaches this line; the local branch returns from inside the Try
        ' or the Catch.
        Return myResult

    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as SystemError. On the remote path it is filled by the provider
        ' through its error and warning messages.
        Dim result As New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.SystemError)
        Dim myResult As IMethodResult

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinRAD, ISystemArguments.ClientTypeIndex.Web

                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.SystemError
                End If
                myResult = result


            Case Else
                Dim tableName As String = Me.ClassNameAsWords

                ' On the direct-database path nothing fills the messages, and Len of Nothing is 0.
                ' Tracing ignoreWarnings False with no messages reaches the final Else and gives
                ' Success. A message, when present, returns result with its SystemError status.
                If Len(result.ErrorMessage) > 0 Then
                    myResult = result
                ElseIf ignoreWarnings Then
                    myResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    myResult = result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Success
                    myResult = result
                End If
        End Select

        Return myResult

    End Function

    ''' <exclude />
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult

        ' A fresh AttributeType, built from the same system arguments but without this object's
        ' transaction, is handed to the base implementation together with the Ids.
        Return MyBase.DeleteRecordsByIds(New AttributeType(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <exclude />
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        ' The new FilterArguments is passed without ClearFilterParameters, so the default
        ' DeletedDate parameter from its constructor is still part of the filter.
        Dim args As New FilterArguments
        'No args to set, all AttributeTypes will be deleted.
        Return DeleteRecordsByFilterArguments(args, False, False)

    End Function

    ''' <exclude />
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        'Delete child records if any

        Try
            ' This type has no child tables to remove, so this step reports Success and
            ' DeleteRecord goes on to the main delete.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            'Return the error if child records are not deleted.
            Return New MethodResult("Error deleting child records for Attribute Type", ex)
        End Try

    End Function

    ''' <exclude />
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments
        If Me.EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function

#End Region

#Region " ReActivate Record "

    ''' <exclude />
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' A class without a deleted-date field name returns here without opening anything.
        If Me.DeletedDateFieldName.Length = 0 Then Return

        ' A separate instance does the reopen and save, leaving this object's own row and flags
        ' untouched.
        Dim myAttributeType As New AttributeType(Me.mSysArgs, Me.mDbTransaction)
        Dim result As Torvovia.Interfaces.IMethodResult = myAttributeType.OpenRecord(value)
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            ' A failed open or a failed save both surface as an ApplicationException carrying the
            ' result's error message, not as a returned result.
            Throw New System.ApplicationException(result.ErrorMessage)
        End If

        ' The cut-off passed on to ReActivateChildRecords is one minute before the parent's
        ' deletion time; a DeletedDate of 10:30 gives 10:29. ReActivateChildRecords has no body in
        ' this class.
        Dim dtOriginal As Date = myAttributeType.DeletedDate.AddMinutes(-1)
        ' Assigning the empty marker also clears the instance's RecordIsDeleted flag through the
        ' DeletedDate setter before the save.
        myAttributeType.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = myAttributeType.SaveRecord()

        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New System.ApplicationException(result.ErrorMessage)
        End If
        Me.ReActivateChildRecords(value, dtOriginal)

    End Sub

    ''' <exclude />
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region


#Region " Fetch Lists of Objects "

    Public Function AttributeTypes() As IQueryable(Of BusinessObjects.AttributeType)
        ' The new FilterArguments carries its default DeletedDate parameter into the query.
        Return AttributeTypes(New FilterArguments)
    End Function

    Private Function AttributeTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of BusinessObjects.AttributeType)

        Dim listOf As New List(Of BusinessObjects.AttributeType)

        'Retrieve the list from the database.
        Dim sql As String = "SELECT  AttributeTypeId, AttributeType, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[AttributeType]"
        Dim orderBySql As String = String.Empty
        Dim dataTable As System.Data.DataTable
        ' No ORDER BY is supplied, so rows come back in whatever order the database returns them.
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sql, orderBySql)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
        End Using

        'Convert the result into a list of objects.
        Dim returnedObjects As BusinessObjects.AttributeType
        For Each row As System.Data.DataRow In dataTable.Rows
            ' Each row becomes its own AttributeType, sharing this object's arguments and
            ' transaction and loaded through OpenRecordByDataRow.
            returnedObjects = New BusinessObjects.AttributeType(Me.mSysArgs, Me.mDbTransaction)
            returnedObjects.OpenRecordByDataRow(row)
            listOf.Add(returnedObjects)
        Next

        ' The array is wrapped with AsQueryable, so further LINQ operators run in memory over the
        ' loaded objects rather than against the database.
        Return listOf.ToArray.AsQueryable

    End Function


    ''' <summary>
    ''' Will return a datatable containing the records in this table,
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>You need to specify the select, from, where and order by clauses. Can override for performance</remarks>
    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    ''' Will return a datatable containing the records in this table based on the supplied filter
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        'RadSoftREST? passes the SQL and WHERE via the webservice. 
        'However, string length limits on URL prevent large SQL to be 
        'passed. This must be done via POST and is configured down to 
        'the class specific level. 
        Select Case Me.mSysArgs.ClientType
            ' Remote clients get the table from DalvaVanProvider. The LIST_SQL query below runs
            ' only on the direct database path.
            Case ISystemArguments.ClientTypeIndex.WinRAD, ISystemArguments.ClientTypeIndex.Web

                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim sqlStatement As String
                Dim groupBy As String
                Dim orderBy As String
                Dim where As String

                ' Visual Basic string comparison treats Nothing as equal to "", so an unset
                ' OptionalStringArgument selects the default query. Any other value throws
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlStatement = LIST_SQL
                        orderBy = LIST_SQL_ORDER_BY
                        groupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the filter's parameters and passed to CreateCommand
                ' together with the list SELECT, the ORDER BY and an empty GROUP BY.
                where = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sqlStatement, where, orderBy, groupBy)
                    Return Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
                End Using
        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim sql As String
        Dim groupBySql As String
        Dim orderBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case "" 'Default
                groupBySql = ""
                orderBySql = ""
                ' The combo query aliases the key as [ID] and the text as [Attribute Type] and
                ' orders by the descriptive value ascending. The empty orderBySql set above is
                ' replaced on the next line.
                sql = "SELECT  [dbo].[AttributeType].AttributeTypeId As [ID], [dbo].[AttributeType].AttributeType AS [Attribute Type] FROM [dbo].[AttributeType]"

                orderBySql = " ORDER BY [dbo].[AttributeType].AttributeType ASC"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, where, orderBySql, groupBySql)

    End Function

    ''' <exclude />
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        'SPECIFY ALL THE COLUMNS THAT ARE UNIQUE.
        Dim uniques() As String = {}
        ' No columns are listed as unique, so an empty array goes through GetMappedFieldNames into
        ' IsRecordUniqueInDataTable.
        uniques = MyBase.GetMappedFieldNames(uniques)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniques)

    End Function


    ''' <exclude />
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object

        Dim orderBySql As String = String.Empty

        ' The single-argument overload passes an empty ORDER BY to the full overload.
        Return FetchList(filterArgs, orderBySql)

    End Function


    ''' <exclude />
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        ' A missing filter is replaced by a new FilterArguments, which brings its default
        ' DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim sql As String
        Dim whereSql As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case "" 'Default
                ' The list includes DeletedDate and the timestamp but not CreatedDateTime, with
                ' each column aliased to a spaced caption.
                sql = "SELECT [dbo].[AttributeType].AttributeTypeId AS [ID], [dbo].[AttributeType].AttributeType AS [Attribute Type], [dbo].[AttributeType].DeletedDate AS [Deleted Date], [dbo].[AttributeType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[AttributeType] "
                groupBySql = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sql, whereSql, orderBySql, groupBySql)

    End Function


    ''' <exclude />
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

        Select Case Me.mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinRAD, ISystemArguments.ClientTypeIndex.Web
                ' Remote clients forward any fetch name, with the filter, to the provider.
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                ' The direct-database path has no named fetches, so every fetchName throws
                ' SystemException naming this type.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function


    ''' <exclude />
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case Me.mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinRAD, ISystemArguments.ClientTypeIndex.Web
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        ' No local generic operations exist: errmsg names the method and the type,
                        ' and False is returned instead of an exception.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <exclude />
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case Me.mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WinRAD, ISystemArguments.ClientTypeIndex.Web
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        ' The DataSet overload works the same way on the direct path, reporting
                        ' the fetch name in errMsg and returning False.
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function


    Public Function ListAsAttributeTypes() As List(Of BusinessObjects.AttributeType)
        ' Nothing is passed instead of a new FilterArguments, so the default DeletedDate parameter
        ' that AttributeTypes() brings is not part of this call.
        Return ListAsAttributeTypes(Nothing)
    End Function

    Private Function ListAsAttributeTypes(ByVal filterArgs As IFilterArguments) As List(Of BusinessObjects.AttributeType)

        Dim listOf As New List(Of BusinessObjects.AttributeType)

        'Retrieve the list from the database.
        Dim sql As String = "SELECT  AttributeTypeId, AttributeType, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[AttributeType]"
        Dim orderBySql As String = String.Empty
        Dim dataTable As System.Data.DataTable
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sql, orderBySql)
            dataTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
        End Using

        'Convert the result into a list of objects.
        Dim returnedObjects As BusinessObjects.AttributeType
        For Each row As System.Data.DataRow In dataTable.Rows
            returnedObjects = New BusinessObjects.AttributeType(Me.mSysArgs, Me.mDbTransaction)
            returnedObjects.OpenRecordByDataRow(row)
            listOf.Add(returnedObjects)
        Next

        ' Unlike AttributeTypes, the caller gets the List itself rather than a queryable wrapper
        ' over an array.
        Return listOf

    End Function

    Public Function AttributeTypesByDeletedDate(ByVal value As Date) As IQueryable(Of BusinessObjects.AttributeType)
        Dim args As New FilterArguments
        With args
            ' The ">=" operator goes to SetFilter, so the query selects rows whose DeletedDate is
            ' on or after value.
            .DeletedDate(">=") = value
        End With
        Return AttributeTypes(args)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsAttributeTypesByDeletedDate(ByVal value As Date) As List(Of BusinessObjects.AttributeType)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return ListAsAttributeTypes(args)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(args)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        ' Applies the same ">=" DeletedDate filter and returns the count from the base
        ' RecordCount.
        Return RecordCount(args)

    End Function

#End Region

#Region " New "

    ''' <exclude />
    Public Sub New()

    End Sub


#End Region

#Region " Frenetic Members "


#Region " Inheritted View Model "

    ''' <exclude />
    Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)

    End Sub

#End Region

#Region " Inheritted Active Transaction "


    ''' <exclude />
    Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)

    End Sub

#End Region

#Region " Inheritted View Model and Active Transaction "
    'These constructors are needed for an inherited ViewModel that uses sysarguments. 
    ''' <exclude />
    Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)


    End Sub


    ''' <summary>
    ''' All initialisation code for the constructors should go in this function
    ''' </summary>
    ''' <remarks>
    ''' Class initialisation for common constructor calls should go here.
    ''' VB .NET insists that the first call of a constructor is to another constructor
    ''' using MyBase.New or MyClass.New. 
    ''' Consequently, common initialisation code cannot be references in the 
    ''' same way at the top of a constructor.
    ''' </remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ' MyBase.NewCommon runs first, so these two settings replace whatever the base set.
        ' ClassNameAsWords is the text DeleteRecord uses in its missing-Id message.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' The SELECT lists the same five columns as FieldNames.ToArray and mDataTableInit.
        Return FieldNames.OpenRecordSelect
    End Function
#End Region

#End Region

#Region " Shortcut Properties "

#End Region

#Region " Database Functions "

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A row is created first when none exists, so record data can be applied to a freshly
            ' constructed object.
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, Me.mDataRow)
            ' OldId is taken from the incoming key, so a later UPDATE and timestamp check target
            ' that record. For example, AttributeTypeId 7 gives mbIsNew False and saves as an
            ' update of row 7. The CType on the next line throws if the key is DBNull.
            Me.OldId = Me.ID
            mbIsNew = (CType(mDataRow("AttributeTypeId"), Integer) = 0)
            ' RecordIsDeleted is derived from DeletedDate using the same test as the DeletedDate
            ' setter.
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set

    End Property

    ''' <summary>
    ''' Initialises the data table object that represents this class.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()

        'CREATE THE DATA TABLE THAT WILL HOLD 1 DATA ROW REPRESENTING THIS OBJECT DATA
        mDataTable = New System.Data.DataTable

        With mDataTable
            Dim dCol As DataColumn

            'STEP 1. ADD ALL KEY FIELDS
            dCol = New DataColumn("AttributeTypeId", GetType(System.Int32))
            ' The key defaults to 0, the value the ID getter also returns for a null key.
            dCol.DefaultValue = 0
            .Columns.Add(dCol)

            'STEP 2. ADD IDENTITIFICATION DESCRIPTIVE FIELDS (USUALLY 1)
            dCol = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            ' The empty-string default keeps esp's getter away from DBNull on a new row;
            ' ValidateRecord rejects that empty value until one is set.
            dCol.DefaultValue = ""
            .Columns.Add(dCol)

            'STEP 3. ADD ALL OTHER FIELDNAMES 
            '**REFERENCE CONSTANTS IN FIELD NAMES CLASS
            dCol = New DataColumn("DeletedDate", GetType(System.DateTime))
            ' A new row starts with the empty deleted date, so it counts as not deleted.
            dCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dCol)

            dCol = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            ' This column has no default, which is why the CreatedDateTime getter checks for
            ' DBNull and AddNew sets the current time.
            .Columns.Add(dCol)

            dCol = New DataColumn("ConcurTimeStamp", GetType([Byte]()))
            dCol.DefaultValue = Nothing
            .Columns.Add(dCol)

        End With

    End Sub

#End Region


#Region " Filter Arguments "

    ''' <summary>
    ''' Filters are stored under TABLE_NAME plus a column name. Each property's operator argument is
    ''' used only by its setter, and each getter passes GetFilterValue a fallback (Nothing, or ""
    ''' for the text column).
    ''' </summary>
    Public Class FilterArguments : Inherits Torvovia.Core.BaseFilterArguments

        ''' <exclude />
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(DorleZa.BusinessObjects.AttributeType.TABLE_NAME, "AttributeTypeId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DorleZa.BusinessObjects.AttributeType.TABLE_NAME, "AttributeTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <exclude />
        Public Property AttributeType(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(DorleZa.BusinessObjects.AttributeType.TABLE_NAME, DorleZa.BusinessObjects.AttributeType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(DorleZa.BusinessObjects.AttributeType.TABLE_NAME, DorleZa.BusinessObjects.AttributeType.DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property

        ''' <exclude />
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(DorleZa.BusinessObjects.AttributeType.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(DorleZa.BusinessObjects.AttributeType.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <exclude />
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' The range setters pass both ends to SetDateRange instead of a single operator.
            SetDateRange(DorleZa.BusinessObjects.AttributeType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <exclude />
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(DorleZa.BusinessObjects.AttributeType.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(DorleZa.BusinessObjects.AttributeType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <exclude />
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(DorleZa.BusinessObjects.AttributeType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <exclude />
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As [Byte]()
            Get
                Return MyBase.GetFilterValue(Of [Byte]())(DorleZa.BusinessObjects.AttributeType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As [Byte]())
                SetFilter(DorleZa.BusinessObjects.AttributeType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        ''' <exclude />
        Public Sub New()

            ' Every new filter starts with the base default DeletedDate parameter on this table;
            ' methods that want an Id-driven lookup clear the parameters first.
            MyBase.AddDefaultDeletedDateParameter(DorleZa.BusinessObjects.AttributeType.TABLE_NAME, "DeletedDate")

        End Sub

    End Class

#End Region

    ''' <summary>
    ''' Id and AttributeTypeId both hold the key column's name. The other constants are the column
    ''' names that OpenRecordSelect selects.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "AttributeTypeId"
        'PRIMARY KEY FIELDS
        Public Const AttributeTypeId As String = "AttributeTypeId"

        Public Const AttributeType As String = DorleZa.BusinessObjects.AttributeType.DISPLAY_FIELDNAME
        'DESCRIPTIVE SINGULAR_FIELD
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  AttributeTypeId, AttributeType, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[AttributeType]"


        ''' <exclude />
        Public Shared Function ToArray() As String()

            ' The order matches OpenRecordSelect and mDataTableInit. The first two names are
            ' literals, while the rest reference the constants above.
            Return New String() {"AttributeTypeId", "AttributeType", FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}

        End Function

    End Class

    Public Enum AttributeTypeIndex
        ''' <summary>
        ''' Undefined has the value 0, the same value the ID property returns for a null key, and Na
        ''' is -1; no code in this class refers to the enum.
        ''' </summary>
        Undefined = 0
        Na = -1
        Supplier = 1
        Facility = 2
        Customer = 3
        Marketer = 4
        Product = 5
    End Enum

End Class
