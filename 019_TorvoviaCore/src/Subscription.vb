' Implements the business object for rows of the [Core].[Subscription] table, holding one record
' at a time in mDataRow and offering open, validate, save, delete, reactivate and list operations
' on it. Most public operations branch on mSysArgs.ClientType: WebDBForm and CSGeneric clients
' hand the work to mSysArgs.DalvaVanProvider, while every other client type builds SQL here and
' runs it through the Data helpers and the Enterprise Library Database in mDb, inside the shared
' mDbTransaction. The open record's state is spread over mDataRow, mbIsNew, OldId and the
' ConcurTimeStamp column, so AddNew, OpenRecord or the RecordData setter must run before the
' properties are read, and SaveRecord refreshes the identity, timestamp and OldId after each
' write. Deletion and reactivation cascade to the OutputSubscription and ScheduleProcess children,
' and the nested FilterArguments and FieldNames classes supply the filters and column names that
' every query uses.
#Region " Imports "

Option Strict On

Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports System.Runtime.CompilerServices
Imports System.Runtime.Serialization
Imports System.Text

Imports Microsoft.Practices.EnterpriseLibrary.Data

Imports Torvovia.Interfaces
#End Region

<DataContract()>
Partial Public Class Subscription
    Inherits BaseBusinessClass
    Implements IRadSubscription
#Region "Class Constants"
    ''' <summary>
    ''' Assigned to ClassNameAsWords in NewCommon, so it is the word that appears in messages such
    ''' as the child-count warnings in DeleteRecordOK and the error thrown by the SubscriptionType
    ''' property.
    ''' </summary>
    Public Const ClassNameToText As String = "Subscription"
    ''' <summary>
    ''' Base query for the non-provider branch of ListAsDataTable; columns after the key are aliased
    ''' to spaced display headings, and the WHERE text built from the filter arguments is placed
    ''' between this and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SubscriptionId, SubscriptionName AS [Subscription Name], SubscriptionTypeId AS [Subscription Type Id], RadProcessID AS [Rad Process ID], LogEnabled AS [Log Enabled], Information AS [Information] FROM [Core].[Subscription]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SubscriptionName"
#End Region

#Region " Public Properties & Functions "

    ''' <summary>
    ''' Creates the filter arguments used by this object.
    ''' </summary>
    ''' <returns>ready to use filter args.</returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a property name, as seen by a filter expression, into its database column name;
    ''' for example the property ID maps to SubscriptionId. Any property not in this list, such as
    ''' UniqueDescription, raises NotSupportedException, so a new column needs a case added here as
    ''' well as in FieldNames.
    ''' </summary>
    Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.ID
            Case "SubscriptionName"
                Return FieldNames.SubscriptionName
            Case "SubscriptionTypeId"
                Return FieldNames.SubscriptionTypeId
            Case "RadProcessID"
                Return FieldNames.RadProcessID
            Case "LogEnabled"
                Return FieldNames.LogEnabled
            Case "Information"
                Return FieldNames.Information
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returning False opts this class out of the generic UI that the base class would otherwise
    ''' enable.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Shows the same text as UniqueDescription, which is the subscription name, so bound lists and
    ''' debugger views display the name rather than the type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function


    ''' <summary>
    ''' FindMember and DisplayMember both point at SubscriptionName, while PrimaryKeyFieldName and
    ''' ValueMember point at the SubscriptionId column, so lookups and combo controls show the name
    ''' but carry the key.
    ''' </summary>
    Public Overrides ReadOnly Property [FindMember] As String
        Get
            Return FieldNames.SubscriptionName
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.ID
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.ID
        End Get
    End Property


    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return FieldNames.SubscriptionName
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return Subscription.FieldNames.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property


    ''' <summary>
    ''' A DBNull key is reported as the Integer 0, which the rest of the class reads as "no record";
    ''' OpenRecord, DeleteRecord and the RecordData setter all test for 0. The setter turns Nothing
    ''' or DBNull into DBNull rather than 0.
    ''' </summary>
    Public Overrides Property [ID]() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.ID)) Then
                Return Integer.Parse("0")
            Else
                Return mDataRow(FieldNames.ID)
            End If

        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.ID) = DBNull.Value
            Else
                mDataRow(FieldNames.ID) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' SubscriptionTypeId is a foreign key into SubscriptionType; ValidateRecord rejects 0, which
    ''' is the column default set in mDataTableInit, so a new record must be given a type before
    ''' saving.
    ''' </summary>
    <DisplayName("Type")> _
    <RadPropertyKey("[Core].[Subscription]", FieldNames.SubscriptionTypeId)> _
    <UIHint("DDLSubscriptionTypes")> _
    <Required(ErrorMessage:="Type is required")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property SubscriptionTypeId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.SubscriptionTypeId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.SubscriptionTypeId) = value
        End Set
    End Property

#Region "    Related Table Objects "

    ''' <summary>
    ''' Cached related object reused across reads of SubscriptionType; it is created lazily and
    ''' reopened only when its ID stops matching SubscriptionTypeId.
    ''' </summary>
    Private mSubscriptionType As SubscriptionType

    ''' <summary>
    ''' Returns the SubscriptionType row for the current SubscriptionTypeId, sharing this object's
    ''' transaction; the open result is checked and a failure clears the cache and throws, so the
    ''' next read tries again from a fresh object.
    ''' </summary>
    Public ReadOnly Property SubscriptionType() As SubscriptionType
        Get
            If mSubscriptionType Is Nothing Then
                mSubscriptionType = New SubscriptionType(mSysArgs, mDbTransaction)
                mSubscriptionType.AddNew()
            End If
            With mSubscriptionType
                ' Reopening happens only on a mismatch; for example a cached type with ID 3 and
                ' SubscriptionTypeId set to 5 triggers OpenRecord(5), while -1 resets the cached
                ' object to an empty new record instead of querying.
                If CInt(.ID) <> Me.SubscriptionTypeId Then
                    If Me.SubscriptionTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim lResult As IMethodResult = .OpenRecord(Me.SubscriptionTypeId)
                        If lResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            mSubscriptionType = Nothing
                            Throw New ApplicationException("Unable to open " &
                                       .ClassNameAsWords & " record. " &
                                       lResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mSubscriptionType
        End Get
    End Property

#End Region
    ''' <summary>
    ''' Information is optional free text; the setter trims surrounding spaces before storing, and
    ''' ValidateRecord places no requirement on it.
    ''' </summary>
    <RadPropertyKey("[Core].[Subscription]", FieldNames.Information)>
    <DataType(DataType.MultilineText)>
    <DisplayName("Information")>
    Public Property Information() As String
        Get
            Return CStr(mDataRow.Item(FieldNames.Information))
        End Get
        Set(ByVal value As String)
            mDataRow.Item(FieldNames.Information) = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' The column has no default in mDataTableInit, so a row not yet filled from the database may
    ''' hold DBNull, which this getter reports as Date.MinValue rather than throwing. There is no
    ''' setter because the insert statement leaves this column for the database to fill.
    ''' </summary>
    <RadPropertyKey("[Core].[Subscription]", FieldNames.CreatedDateTime)> _
            <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
            <DisplayName("Created Date Time")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow.Item(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property
    ''' <summary>
    ''' The DeletedDate setter keeps RecordIsDeleted in step with the stored date: Date.MinValue is
    ''' first replaced by Constants.EmptyDateValue, and any date other than that constant marks the
    ''' record as deleted.
    ''' </summary>
    <RadPropertyKey("[Core].[Subscription]", FieldNames.DeletedDate)> _
            <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
            <DisplayName("Deleted Date")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow.Item(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            If value = Date.MinValue Then
                value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow.Item(FieldNames.DeletedDate) = value
        End Set
    End Property
    ''' <summary>
    ''' Row-version bytes read back after each save and sent with the next update, whose WHERE
    ''' clause requires them to match; DBNull is returned as Nothing, which is what a new record
    ''' holds until its first insert.
    ''' </summary>
    <RadPropertyKey("[Core].[Subscription]", FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    <DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property
    ''' <summary>
    ''' Each read runs a new query rather than caching, passing this record's key and its
    ''' CreatedDateTime as the date argument of the OutputSubscription list method.
    ''' </summary>
    Public Overloads ReadOnly Property OutputSubscriptions() As List(Of OutputSubscription)
        Get
            Dim datObject As New OutputSubscription(Me.mSysArgs, mDbTransaction)
            Return datObject.ListAsOutputSubscriptionsBySubscriptionId(CInt(Me.ID), Me.CreatedDateTime())
        End Get
    End Property
    ''' <summary>
    ''' Same pattern as OutputSubscriptions, returning the ScheduleProcess rows linked to this
    ''' subscription through a fresh query on every read.
    ''' </summary>
    Public Overloads ReadOnly Property ScheduleProcesss() As List(Of ScheduleProcess)
        Get
            Dim datObject As New ScheduleProcess(Me.mSysArgs, mDbTransaction)
            Return datObject.ListAsScheduleProcesssBySubscriptionId(CInt(Me.ID), Me.CreatedDateTime())
        End Get
    End Property

    ''' <summary>
    ''' Resets Member Data to Create a New Record.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        ' After this reset the object will insert on the next save, because mbIsNew is True and
        ' OldId is 0. CreatedDateTime is set from the local clock for display only; the insert
        ' statement does not write that column. LogEnabled is switched on although the column
        ' default is False.
        Me.mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        Me.mDataRow = CreateDataRow()
        Me.mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now()
        Me.mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
        Me.LogEnabled = True
    End Sub

    ''' <summary>
    ''' Clones current records data effectively creating a new primary key
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()
        ' Keeps every field value but zeroes the key and marks the object new, so the next
        ' SaveRecord inserts a copy. The copy carries the same SubscriptionName, so
        ' ValidateRecordUsingDatabase will report a duplicate name until it is changed.
        Me.mbIsNew = True
        Me.OldId = 0
        Me.mDataRow.Item(FieldNames.ID) = 0
    End Sub


    ''' <summary>
    ''' Checks whether a record with matching criteria exists in the database and returns true if it does.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        ' The filter-based overload simply defers to the base class; the key-based overload below
        ' builds its filter and routes through here.
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Checks whether a record with a matching primary key exists in the database and returns true if it does.
    ''' </summary>
    ''' <param name="value">value is to be tested for existence</param>
    ''' <returns>Boolean</returns>
    ''' <remarks>Used as a quick existence check for primary key value.</remarks>
    Public Overrides Function RecordExists(ByVal [Value] As Object) As Boolean
        ' A DBNull key returns False without querying; any other value is converted with CInt and
        ' used as an equality filter on SubscriptionId after the default filter parameters are
        ' cleared.
        If IsDBNull([Value]) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt([Value])
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A throwaway Subscription provides a fresh row from its own table, so its column defaults (0,
    ''' empty string, Guid.Empty, Constants.EmptyDateValue) are what the base class copies into the
    ''' supplied row for every column in FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' Replace current datarow with new datarow that contains original default values
        Dim newDatRow As DataRow = New Subscription(Me.mSysArgs, mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, newDatRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Gets id corresponding to value of column.  The column used is the second column
    ''' in list that appears in the return value.
    ''' </summary>
    ''' <remarks>Can be used as a sto procedure for getting that id of a foreign key in a table.
    ''' Language independent alternative to open code and AddNew()</remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Thin wrapper fixing the generic key type to Integer for the base class lookup.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' In Visual Basic an Integer compared with Nothing is compared with 0, so OpenRecord(0) fails
    ''' with a message while OpenRecord(5) clears the default filters and opens by SubscriptionId =
    ''' 5.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CType(value, Integer) = Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Opens by exact name match; since the setter trims names before saving, the argument should
    ''' be trimmed too or a padded name will not be found.
    ''' </summary>
    Public Overloads Function OpenRecordBySubscriptionName(ByVal subscriptionName As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SubscriptionName("=") = subscriptionName
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Exact-name existence check used to test a name before creating or renaming a record; it goes
    ''' through the filter-based RecordExists.
    ''' </summary>
    Public Function RecordExistsForSubscriptionName(ByVal subscriptionName As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SubscriptionName("=") = subscriptionName
        End With
        Return RecordExists(filterArgs)
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Checked-list saving is not available for this class, so any call throws rather than
    ''' returning a failed result.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())
    End Function

    ''' <summary>
    ''' HasChanges comes from the base class; SaveRecord returns success without touching the
    ''' database when it is False.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#Region " Save windows Client DB Functions "

    ''' <summary>
    ''' Centralised function to create database commands.
    ''' </summary>
    ''' <param name="MyDb"></param>
    ''' <param name="bIsInsert">Allows for DDL variations based on whether operation is Create or Edit</param>
    ''' <returns>DbCommand for Insert or Update</returns>
    ''' <remarks>Acts as Factory </remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        ' Decides which Command Create to call
        Dim dbCmd As DbCommand = Nothing
        ' The insert or update statement is chosen from mbIsNew, while bIsInsert only decides how
        ' the timestamp parameter is bound; SaveRecord passes mbIsNew for both, so the two agree.
        Dim sSQL As New StringBuilder
        If Me.mbIsNew Then
            ' INSERT For Auto Numeric Primary Key Table
            dbCmd = CreateInsertDbCommand(MyDb)
        Else
            ' UPDATE For Numeric Primary Key Table
            dbCmd = CreateUpdateDbCommand(MyDb)
        End If
        SaveRecordDbCommandCreateAddParameters(MyDb, dbCmd, bIsInsert)

        Return dbCmd
    End Function

    ''' <summary>
    ''' Supports SaveRecordDbCommandCreate
    ''' </summary>
    ''' <param name="MyDb"></param>
    ''' <returns>DbCommand for insert</returns>
    ''' <remarks>Returns the new identity through the ReturnId parameter using scope_identity
    ''' </remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        ' *****************************************************************************
        ' If No Record is Loaded then Create New Record:
        '
        ' All of the field references that are not System fields MUST be surrounded by [ ] (SQL SERVER)
        ' or be UPPER CASE (required for ORACLE).
        ' *****************************************************************************
        '
        Dim sSQL As New StringBuilder

        ' The key, CreatedDateTime and ConcurTimeStamp are left out of the column list, so the
        ' database supplies them and the trailing SELECT reads the new key and timestamp back.
        sSQL.Append("INSERT INTO [Core].[Subscription](")
        sSQL.Append(FieldNames.SubscriptionName)
        sSQL.Append(", " & FieldNames.SubscriptionTypeId)
        sSQL.Append(", " & FieldNames.RadProcessID)
        sSQL.Append(", " & FieldNames.LogEnabled)
        sSQL.Append(", " & FieldNames.Information)
        sSQL.Append(", " & FieldNames.DeletedDate)
        sSQL.Append(") VALUES(")
        sSQL.Append(" @" & FieldNames.SubscriptionName)
        sSQL.Append(", @" & FieldNames.SubscriptionTypeId)
        sSQL.Append(", @" & FieldNames.RadProcessID)
        sSQL.Append(", @" & FieldNames.LogEnabled)
        sSQL.Append(", @" & FieldNames.Information)
        sSQL.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY returns the identity made by this INSERT in this scope, so the output
        ' parameters ReturnId and ConcurTimeStamp describe the row just written; SaveRecord copies
        ' both into mDataRow afterwards.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[Subscription] WHERE " & FieldNames.ID & "= SCOPE_IDENTITY()")

        Dim dbCmd As DbCommand = MyDb.GetSqlStringCommand(sSQL.ToString)
        sSQL = Nothing
        Return dbCmd
    End Function

    ''' <summary>
    ''' Supports SaveRecordDbCommandCreate
    ''' </summary>
    ''' <param name="MyDb"></param>
    ''' <returns>DbCommand for update</returns>
    ''' <remarks>Uses the original Id and the time stamp to identify the record.
    ''' </remarks>        
    Protected Overrides Function CreateUpdateDbCommand(ByVal MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        ' *****************************************************************************
        ' If record loaded is an update of an existing record, then update record.
        ' *****************************************************************************
        '
        ' All of the field references that are not System fields MUST be surrounded by [ ] (SQL SERVER)
        ' or be UPPER CASE (required for ORACLE).

        Dim sSQL As New StringBuilder

        ' The SET list comes from the base class's SaveRecordUpdateSQLGet, so the parameter names
        ' it uses must match those added in SaveRecordDbCommandCreateAddParameters.
        sSQL.Append("UPDATE [Core].[Subscription] SET ")
        sSQL.Append(Me.SaveRecordUpdateSQLGet)
        ' Matching on both key and timestamp makes the UPDATE change no rows if another session
        ' has changed the row since it was read; SaveRecord turns that zero count into a
        ' ConcurrencyFail result.
        sSQL.Append(" WHERE SubscriptionId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[Subscription] WHERE " & FieldNames.ID & "=@WhereId")
        Dim dbCmd As DbCommand = MyDb.GetSqlStringCommand(sSQL.ToString)
        ' WhereId is bound to OldId, the key the record was opened or last saved under, not to the
        ' current ID value.
        MyDb.AddInParameter(dbCmd, "WhereId", DbType.Int32, Me.OldId)

        sSQL = Nothing

        Return dbCmd
    End Function

    ''' <summary>
    ''' Adds base parameters plus scope identity output parameter for auto increment column.
    ''' </summary>
    ''' <param name="MyDb"></param>
    ''' <param name="MyDbCommand"></param>
    ''' <param name="bIsInsert">True for an insert, where the time stamp is output only.</param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal MyDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' One input parameter per writable column, named after the column so they match the
        ' @-names in the INSERT text and in the base class's SET list.
        MyDb.AddInParameter(MyDbCommand, FieldNames.SubscriptionName, DbType.String, Me.SubscriptionName)
        MyDb.AddInParameter(MyDbCommand, FieldNames.SubscriptionTypeId, DbType.Int32, Me.SubscriptionTypeId)
        MyDb.AddInParameter(MyDbCommand, FieldNames.RadProcessID, DbType.Guid, Me.RadProcessID)
        MyDb.AddInParameter(MyDbCommand, FieldNames.LogEnabled, DbType.Boolean, Me.LogEnabled)
        MyDb.AddInParameter(MyDbCommand, FieldNames.Information, DbType.String, Me.Information)
        MyDb.AddInParameter(MyDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        ' The command is cast to SqlCommand to add a fixed-size binary timestamp parameter, so
        ' this path needs a SQL Server command. An insert only receives the new timestamp, while
        ' an update sends the held value for the WHERE test and receives the replacement.
        Dim prmConcurTimeStamp As SqlParameter = (CType(MyDbCommand, SqlCommand)).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        If bIsInsert Then
            prmConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            prmConcurTimeStamp.Direction = ParameterDirection.InputOutput
            prmConcurTimeStamp.Value = Me.ConcurTimeStamp
        End If
        ' Receives the row key from the trailing SELECT in both statements: the new identity for
        ' an insert, or WhereId echoed back for an update.
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region
    ''' <summary>
    ''' Performs checks prior to objects save, returns an array list of error messages
    ''' </summary>
    ''' <returns>Null List for Valid Record</returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Field-level checks that need no database access; a valid record yields an empty list,
        ' not Nothing, and SaveRecord then adds the database checks to the same list.
        Dim errors As New List(Of IValidateRecordResult)
        ' Check for Fields that must be completed:
        If String.IsNullOrEmpty(Me.SubscriptionName) Then
            errors.Add(New ValidateRecordResult(FieldNames.SubscriptionName, "Name must be specified."))
        End If
        ' 0 is the column default for SubscriptionTypeId, so this catches a new record whose type
        ' was never chosen.
        If Me.SubscriptionTypeId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.SubscriptionTypeId, "Type must be specified."))

        End If
        ' Guid.Empty is the column default for RadProcessID, so an unset process is detected here
        ' rather than by the database.
        If Me.RadProcessID.Equals(Guid.Empty) Then
            errors.Add(New ValidateRecordResult(FieldNames.RadProcessID, "Rad Process must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Accesses the database to check and add any data specific validation errors.
    ''' </summary>
    ''' <param name="errors">List to which errors are added.</param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Check if record already exists on database.
        Dim filterArgs As New FilterArguments
        ' Counts other rows with the same name: the Id "<>" condition excludes this record, and
        ' for a new record (ID 0) every row with that name counts. The constructor's default
        ' deleted-date parameter is cleared first.
        With filterArgs
            .ClearFilterParameters()
            .SubscriptionName("=") = Me.SubscriptionName
            .Id("<>") = CInt(ID)
        End With
        Dim nCount As Integer = RecordCount(filterArgs)
        If nCount > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.SubscriptionName, "A record with this Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' The concurrency check runs here as well, so a stale timestamp is reported as a
        ' validation error on the ConcurTimeStamp field before any update is attempted.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Checks to see if record has changed since the data was read.
    ''' </summary>
    ''' <returns>True if the record has not changed.</returns>
    ''' <remarks>Good check to run prior to Delete and Save.</remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' With a timestamp column name present, the check looks for the row under OldId with the
        ' exact timestamp bytes held in mDataRow; no match means another session changed or
        ' removed it.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#Region " Delete Functions "

    ''' <summary>
    ''' Top level call to delete object.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>Method Result containing status and error information.</returns>
    ''' <remarks>
    ''' DeleteRecord() --> DeleteRecordOK()  --> DeleteChildren() --> CreateDeleteDbCommand() 
    ''' Intended for direct use by controllers.
    ''' </remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Used for the Broadcast calls on both branches, so listeners are told of a deletion only
        ' when broadCastEvents is True and the delete succeeded.
        Dim action As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.objectDeleted
        ' Equals on the boxed value is true only for an Integer 0, which is the key value of an
        ' unsaved record.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.ID & " has not been specified.")
        Else
            ' Provider client types delegate the whole delete, including child handling, to
            ' DalvaVanProvider, which fills the error message; a False return becomes
            ' ProviderFail.
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WebDBForm, _
                    ISystemArguments.ClientTypeIndex.CSGeneric
                    Dim lMethodResult As New MethodResult
                    If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, lMethodResult.ErrorMessage) = True Then
                        If broadCastEvents Then
                            Broadcast(action, value)
                        End If
                        lMethodResult.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        lMethodResult.Result = IMethodResult.MethodResultStatus.ProviderFail
                    End If
                    Return lMethodResult
                Case Else
                    Try
                        ' Opening the record first loads DeletedDate so the next test can tell
                        ' whether the row is already deleted, and it also confirms that the key
                        ' exists.
                        Dim result As IMethodResult = OpenRecord(value)
                        ' A record whose DeletedDate is already earlier than the server date
                        ' counts as deleted, so success is returned without touching children
                        ' unless EnforceDelete is set. For example a row deleted yesterday returns
                        ' at once, while an active row holding the empty-date constant continues.
                        If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                        End If
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                        ' The caller's ignoreWarnings is passed, so child-count warnings from
                        ' DeleteRecordOK stop this path unless warnings are ignored.
                        result = DeleteRecordOK(value, ignoreWarnings)
                        ' Don't Delete Parent if warnings have been generated and ignore warnings is false.
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                        ' Children go before the parent, so a child failure stops the delete with
                        ' the parent row left as it was; children already removed stay removed
                        ' unless the shared transaction is rolled back.
                        result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If

                        ' Delete parent record.
                        Dim filterArgs As New FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id("=") = CType(value, Integer)
                        End With
                        ' The statement text comes from the base class's CreateDeleteDbCommand
                        ' using a key-only filter; its ExecuteNonQuery count is not checked.
                        Using dbCmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(Me.mSysArgs, mDbTransaction, dbCmd)
                        End Using
                        ' Marks the in-memory object as deleted after the statement runs, then
                        ' writes the audit entry before any broadcast.
                        MyBase.RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then
                            Broadcast(action, value)
                        End If
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Catch ex As Exception
                        ' Trap Foreign Key Contraint Errors and display user friendly message.
                        If TypeOf ex Is SqlClient.SqlException Then
                            ' SQL Server error 547 is a constraint violation, so a row still
                            ' referenced by another table gets a readable message built by
                            ' CoreApplication; other exceptions are wrapped with the raw text.
                            If CType(ex, SqlClient.SqlException).Number = 547 Then
                                Dim friendlyMsg As String = CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message)
                                Return New MethodResult(friendlyMsg, ex)
                            End If
                        End If

                        Return New MethodResult("Error Deleting 'Subscription' Record: " & _
                                                ex.Message, ex)
                    End Try
            End Select
        End If
    End Function

    ''' <summary>
    ''' The base overload receives a new Subscription built from the system arguments only, so that
    ''' worker instance carries no transaction from this object.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New Subscription(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes all the records in the table without any checks.  The view restricts this to Support SuperUser only.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A fresh FilterArguments holds only the constructor's default deleted-date parameter, and
        ' both event broadcasting and warning suppression are off.
        Dim mObjectFilterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(mObjectFilterArgs, False, False)
    End Function

    ''' <summary>
    ''' Starts every By-column delete from a fresh filter; when EnforceDelete is set, the parameters
    ''' that the constructor added are cleared, so the delete is not limited by the default
    ''' deleted-date condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim datObjectFilterArgs As New FilterArguments()

        If Me.EnforceDelete Then
            datObjectFilterArgs.ClearFilterParameters()
        End If
        Return datObjectFilterArgs
    End Function
    ''' <summary>
    ''' Deletes through the base DeleteRecordsByFilterArguments with SubscriptionTypeId = value
    ''' added to the prepared filter; DeleteRecordsByRadProcessID below does the same for the
    ''' process Guid.
    ''' </summary>
    Public Function DeleteRecordsBySubscriptionTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim datObjectFilterArgs As FilterArguments = GetDeleteFilterArguments()
        datObjectFilterArgs.SubscriptionTypeId("=") = value
        Return DeleteRecordsByFilterArguments(datObjectFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByRadProcessID(ByVal value As Guid, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim datObjectFilterArgs As FilterArguments = GetDeleteFilterArguments()
        datObjectFilterArgs.RadProcessID("=") = value
        Return DeleteRecordsByFilterArguments(datObjectFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " ReActivate  "

    ''' <summary>
    ''' Returns straight away when there is no DeletedDate column name. Otherwise a separate
    ''' Subscription object is opened and saved, so this object's own row and state are not changed;
    ''' any failed open or save throws ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Return
        ' Table Not created with DeletedDate fields
        Dim Datobject As New Subscription(Me.mSysArgs, mDbTransaction)
        Dim result As IMethodResult = Datobject.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' One minute is taken off the recorded deletion time before reactivating children. For
        ' example, a parent deleted at 10:00:30 gives 09:59:30, so children stamped at or after
        ' that time by the same cascading delete are included.
        Dim originalDeletedDate As Date = Datobject.DeletedDate().AddMinutes(-1)
        Datobject.DeletedDate = Constants.EmptyDateValue
        result = Datobject.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' Children are reactivated only after the parent has been saved with the empty-date
        ' constant, so a parent save failure leaves the children deleted.
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub
    
    ''' <summary>
    ''' Both child lists receive originalDeletedDate as their date argument, the same way this
    ''' class's own By-column list methods use it as a DeletedDate "&gt;=" bound; each child is then
    ''' reactivated through its own ReActivateRecord, which cascades further down.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim childObject1 As New OutputSubscription(Me.mSysArgs, mDbTransaction)

        Dim child1List As List(Of OutputSubscription) = childObject1.ListAsOutputSubscriptionsBySubscriptionId(CInt(value), originalDeletedDate)
        For Each childObject As OutputSubscription In child1List
            childObject.ReActivateRecord(childObject.ID)
        Next
        Dim childObject2 As New ScheduleProcess(Me.mSysArgs, mDbTransaction)

        Dim child2List As List(Of ScheduleProcess) = childObject2.ListAsScheduleProcesssBySubscriptionId(CInt(value), originalDeletedDate)
        For Each childObject As ScheduleProcess In child2List
            childObject.ReActivateRecord(childObject.ID)
        Next
    End Sub

#End Region

#Region " List Functionality "

    ''' <summary>
    ''' Entry point for LINQ-style use; every row passing the default filter is loaded into a
    ''' Subscription object before any query operator is applied.
    ''' </summary>
    Public Function Subscriptions() As IQueryable(Of Subscription)
        Return Subscriptions(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs one SELECT, then builds one Subscription per row through OpenRecordByDataRow, sharing
    ''' this object's system arguments and transaction, so large tables create many objects.
    ''' </summary>
    Private Function Subscriptions(ByVal filterArgs As IFilterArguments) As IQueryable(Of Subscription)
        Dim retVal As IQueryable(Of Subscription)
        Dim mObjectCol As New List(Of Subscription)
        Dim mDataTable As DataTable
        Dim mObject As Subscription
        Dim sSQL As String = "SELECT  " &
                             FieldNames.ID & ", " &
                             FieldNames.SubscriptionName & ", " &
                             FieldNames.SubscriptionTypeId & ", " &
                             FieldNames.RadProcessID & ", " &
                             FieldNames.LogEnabled & ", " &
                             FieldNames.Information & ", " &
                             FieldNames.CreatedDateTime & ", " &
                             FieldNames.DeletedDate & ", " &
                             FieldNames.ConcurTimeStamp & " " &
                        "FROM [Core].[Subscription]"
        Dim sWhere As String = ""

        Try
            ' The empty sWhere leaves the WHERE clause to Data.CreateCommand, which receives the
            ' filter arguments directly.
            Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
                mDataTable = Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, dbCmd)
            End Using
            For Each datRow As System.Data.DataRow In mDataTable.Rows
                mObject = New Subscription(Me.mSysArgs, mDbTransaction)
                mObject.OpenRecordByDataRow(datRow)
                mObjectCol.Add(mObject)
            Next

            ' AsQueryable over an in-memory array means later Where or OrderBy calls run in memory
            ' and are not turned into SQL.
            retVal = mObjectCol.ToArray.AsQueryable
        Catch ex As Exception
            Throw ex
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Creates DataTable of all records in table.
    ''' </summary>
    ''' <returns>DataTable of all records.</returns>
    ''' <remarks>Default Sort column should be Description, Name or Subject.</remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the provider's table for provider client types; otherwise builds LIST_SQL with the
    ''' filter's WHERE text and the name ordering, and runs it in the current transaction.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim lListSQL, lListSqlOrderBy, lListSqlGroupBy As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebDBForm, _
                 ISystemArguments.ClientTypeIndex.CSGeneric
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only the default list, selected by an empty OptionalStringArgument, is defined;
                ' any other value throws SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        lListSQL = LIST_SQL
                        lListSqlOrderBy = LIST_SQL_ORDER_BY
                        lListSqlGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim lWhereSQL As String = Data.CreateWhereFromArrayList(filterArgs)
                Using dbCmd As DbCommand = Data.CreateCommand(mDb,
                                                              mDbTransaction,
                                                              filterArgs,
                                                              lListSQL,
                                                              lWhereSQL,
                                                              lListSqlOrderBy,
                                                              lListSqlGroupBy)
                    Return Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, dbCmd)
                End Using
        End Select

    End Function

    ''' <summary>
    ''' Parameterless overload using a fresh filter, so only the constructor's default deleted-date
    ''' condition applies.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Fetches data in format that will work with ComboControl.  ID and Display Columns included always
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>DataTable with ID and Display column </returns>
    ''' <remarks>CodeRepeat from Core</remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        ' Builds a two-column ID and Name list ordered by SubscriptionName for combo controls; as
        ' in ListAsDataTable, a non-empty OptionalStringArgument throws, and the base overload
        ' runs the assembled parts.
        Dim listSQL As String = ""
        Dim lListSqlGroupBy As String
        Dim lListSqlOrderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                lListSqlGroupBy = ""
                lListSqlOrderBy = ""
                listSQL = "SELECT " &
                " [Core].[Subscription].SubscriptionId As [ID], " &
                "[Core].[Subscription].SubscriptionName AS [Name]" &
                " FROM [Core].[Subscription]"
                lListSqlOrderBy = " ORDER BY " & ".[Core].[Subscription].SubscriptionName ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhereSQL As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, listSQL, sWhereSQL, lListSqlOrderBy, lListSqlGroupBy)
    End Function

    ''' <summary>
    ''' Treats SubscriptionName as the uniqueness key within an in-memory table; the names pass
    ''' through GetMappedFieldNames first, so the check uses whatever column names that table
    ''' actually has.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim FieldNamesToCheck() As String = {FieldNames.SubscriptionName}
        FieldNamesToCheck = GetMappedFieldNames(FieldNamesToCheck)
        Return Data.IsRecordUniqueInDataTable(datTable, row, FieldNamesToCheck)
    End Function


    ''' <summary>
    ''' Supports Generic Views using ViewProcessor.vb
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks>Called by ViewProcessor.vb. Can be overridden in inherited Classes as will all 
    '''          other FetchList functions  </remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        ' An empty orderBySQL defers the ordering to the overload below and the base FetchList it
        ' calls.
        Dim orderBySQL As String = "" ' Assume default order by is used for List
        Return FetchList(filterArgs, orderBySQL)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object

        ' A Nothing filter is replaced by a fresh FilterArguments, so callers may pass Nothing and
        ' still get the default deleted-date condition.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim listSQL As String
        Dim listSqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSQL = "SELECT [Core].[Subscription].SubscriptionId AS [ID], " &
                "[Core].[Subscription].SubscriptionName AS [Name], " &
                "[Core].[SubscriptionType].SubscriptionTypeId, " &
                "[Core].[SubscriptionType].SubscriptionTypeDescription AS [Type], " &
                "[Core].[Subscription].LogEnabled AS [Log Enabled], " &
                "[Core].[Subscription].DeletedDate AS [Deleted Date], " &
                "[Core].[Subscription].ConcurTimeStamp AS [Concur Time Stamp] " &
                "FROM [Core].[Subscription] " &
                " INNER JOIN Core.[SubscriptionType] ON [Core].[Subscription].[SubscriptionTypeId] = Core.[SubscriptionType].[SubscriptionTypeId]"
                listSqlGroupBy = ""
                ' The right outer join keeps every subscription even without a schedule log, with
                ' ScheduleLogImportanceId defaulting to 0 through ISNULL. Last Run is the latest
                ' LastRun among its ScheduleProcess rows whose DeletedDate equals a fixed date
                ' literal and whose LastRun is before it.
                listSQL = "SELECT Core.Subscription.SubscriptionId AS ID, " &
                       "Core.Subscription.SubscriptionName AS Name, " &
                       "Core.SubscriptionType.SubscriptionTypeId, " &
                       "Core.SubscriptionType.SubscriptionTypeDescription AS Type, " &
                       "Core.Subscription.LogEnabled AS [Log Enabled], " &
                       "Core.Subscription.DeletedDate AS [Deleted Date], " &
                       "Core.Subscription.ConcurTimeStamp AS [Concur Time Stamp], " &
                       "(SELECT MAX(LastRun) AS MaxLastRun " &
                       "FROM Core.ScheduleProcess " &
                       "WHERE (SubscriptionId = Core.Subscription.SubscriptionId) AND (DeletedDate = CONVERT(DATETIME, '2099-12-31 00:00:00', 102)) AND " &
                       "(LastRun < CONVERT(DATETIME, '2099-12-31 00:00:00', 102))) AS [Last Run], " &
                       "Core.vw_SubscriptionMostRecentScheduleLog.MostRecentScheduleLogId, " &
                       "ISNULL(Core.ScheduleLog.ScheduleLogImportanceId,0) AS [ScheduleLogImportanceId], " &
                       "Core.ScheduleLogImportance.ScheduleLogImportanceDescription AS [Importance], " &
                       "Core.ScheduleLog.Information AS [Log Details] " &
                       "FROM Core.ScheduleLog INNER JOIN " &
                         "Core.vw_SubscriptionMostRecentScheduleLog ON Core.ScheduleLog.ScheduleLogId = Core.vw_SubscriptionMostRecentScheduleLog.MostRecentScheduleLogId INNER JOIN " &
                         "Core.ScheduleLogImportance ON Core.ScheduleLog.ScheduleLogImportanceId = Core.ScheduleLogImportance.ScheduleLogImportanceId RIGHT OUTER JOIN " &
                         "Core.Subscription INNER JOIN " &
                         "Core.SubscriptionType ON Core.Subscription.SubscriptionTypeId = Core.SubscriptionType.SubscriptionTypeId ON " &
                         "Core.vw_SubscriptionMostRecentScheduleLog.SubscriptionId = Core.Subscription.SubscriptionId"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhereSQL As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim rtn As Object = FetchList(filterArgs, listSQL, sWhereSQL, orderBySQL, listSqlGroupBy)
        ' The Importance column heading is shortened to "!" for the list view; this needs the
        ' query above to produce an Importance column and the result to be a DataTable.
        CType(rtn, DataTable).Columns("Importance").Caption = "!"
        Return rtn
    End Function

    ''' <summary>
    ''' Use when Specific FetchName(s) are included in format (sqlFetch, sWhereFetch, sOrderBy)
    ''' </summary>
    ''' <param name="fetchName">Name of fetch.  Default Fetch Name is null</param>
    ''' <param name="filterArgs">Filter Arguments to be used.</param>
    ''' <returns>Fetched Data as DataSet object</returns>
    ''' <remarks>Used with the Administrator API ViewProcessor for each table</remarks>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        ' Non-provider client types define no named fetches here, so every fetchName, including an
        ' empty one, throws SystemException naming the class.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebDBForm, _
                 ISystemArguments.ClientTypeIndex.CSGeneric
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select

    End Function
    ''' <summary>
    ''' Supports Generic UI where Web Methods are used.
    ''' </summary>
    ''' <param name="methodName"></param>
    ''' <param name="szData"></param>
    ''' <param name="errmsg"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' Provider client types forward the operation; for the rest no method names are handled,
        ' so errmsg is set and False returned for any name.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebDBForm, _
                ISystemArguments.ClientTypeIndex.CSGeneric
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name

                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' DataSet overload with the same split: provider types forward, other client types return
    ''' False with an unsupported-fetch message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebDBForm, _
                 ISystemArguments.ClientTypeIndex.CSGeneric
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
            Case Else
                Select Case fetchName

                    Case Else
                        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function ' PerformGenericOperation()


    ''' <summary>
    ''' Creates List of all Objects in table.
    ''' </summary>
    ''' <returns>List(Of Object) of all objects.</returns>
    ''' <remarks>Default Sort column should be Description, Name or Subject.</remarks>
    Public Function ListAsSubscriptions() As List(Of Subscription)
        ' Passes Nothing as the filter, so no filter object reaches the command; the filtered
        ' overloads below always pass one.
        Return ListAsSubscriptions(Nothing)
    End Function

    ''' <summary>
    ''' Same loading loop as the private Subscriptions function but returns the List itself, so
    ''' callers get a mutable in-memory list instead of a queryable.
    ''' </summary>
    Private Function ListAsSubscriptions(ByVal filterArgs As IFilterArguments) As List(Of Subscription)
        Dim mObjectCol As New List(Of Subscription)
        Dim mDataTable As DataTable
        Dim mObject As Subscription
        Dim sSQL As String = "SELECT  " &
                             FieldNames.ID & ", " &
                             FieldNames.SubscriptionName & ", " &
                             FieldNames.SubscriptionTypeId & ", " &
                             FieldNames.RadProcessID & ", " &
                             FieldNames.LogEnabled & ", " &
                             FieldNames.Information & ", " &
                             FieldNames.CreatedDateTime & ", " &
                             FieldNames.DeletedDate & ", " &
                             FieldNames.ConcurTimeStamp & " " &
                        "FROM [Core].[Subscription]"
        Dim sWhere As String = ""

        Try
            Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
                mDataTable = Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, dbCmd)
            End Using
            For Each datRow As System.Data.DataRow In mDataTable.Rows
                mObject = New Subscription(Me.mSysArgs, mDbTransaction)
                mObject.OpenRecordByDataRow(datRow)
                mObjectCol.Add(mObject)
            Next

            Return mObjectCol
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Selects All Records for given SubscriptionTypeId
    ''' </summary>
    ''' <param name="Value">Value by which records are selected.</param>
    ''' <returns>IQueryable List of matching records.</returns>
    ''' <remarks>Part of LinkToQueryAble functionality</remarks>
    Public Function SubscriptionsBySubscriptionTypeId(ByVal [Value] As Integer, ByVal deletedDate As Date) As IQueryable(Of Subscription)
        ' Keeps rows whose DeletedDate is on or after the given date, so passing the current time
        ' returns subscriptions of this type not deleted before now.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubscriptionTypeId("=") = [Value]
        Return Subscriptions(filterArgs)
    End Function
    ''' <summary>
    ''' Selects All Records for given SubscriptionTypeId
    ''' </summary>
    ''' <param name="value">Value by which records are selected.</param>
    ''' <returns>DataTable of matching records.</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableBySubscriptionTypeId(ByVal value As Integer, ByVal DeletedDate As Date) As DataTable
        ' DataTable form of the same type and deleted-date filter, passed to ListAsDataTable,
        ' which means provider client types get the provider's result.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = DeletedDate
        filterArgs.SubscriptionTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Selects All Records by given SubscriptionTypeId
    ''' </summary>
    ''' <param name="value">Value by which records are selected.</param>
    ''' <returns>List of matching records.</returns>
    ''' <remarks>Part of ListAs functionality all filter on exact match.  
    ''' Choice of ListAs and Link by ValueMember. 
    ''' Available for all columns able to filter. </remarks>
    Public Function ListAsSubscriptionsBySubscriptionTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Subscription)
        ' List form of the same filter, loaded through ListAsSubscriptions into full Subscription
        ' objects.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SubscriptionTypeId("=") = value
        Return ListAsSubscriptions(filterArgs)
    End Function

    ''' <summary>
    ''' Produce list of objects that are available for either no selections category can be selected.
    ''' 
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>Not applicable for cascading in MultiSelect</remarks>
    Public Function FetchListForComboControlBySubscriptionTypeId(ByVal value As Integer, ByVal DeletedDate As Date) As DataTable
        ' Combo form of the same filter; the result has only the ID and Name columns built by
        ' FetchListForComboControl.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = DeletedDate
        filterArgs.SubscriptionTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Selects All Records for given DeletedDate
    ''' </summary>
    ''' <param name="Value">Value by which records are selected.</param>
    ''' <returns>IQueryable List of matching records.</returns>
    ''' <remarks>Part of LinkToQueryAble functionality</remarks>
    Public Function SubscriptionsByDeletedDate(ByVal [Value] As Date) As IQueryable(Of Subscription)
        ' Filters on the deleted-date bound alone; for example Date.Now keeps rows whose
        ' DeletedDate is now or later.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = [Value]
        Return Subscriptions(filterArgs)
    End Function
    ''' <summary>
    ''' Selects All Records for given DeletedDate
    ''' </summary>
    ''' <param name="value">Value by which records are selected.</param>
    ''' <returns>DataTable of matching records.</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        ' DataTable form of the deleted-date filter, passed through ListAsDataTable and its
        ' client-type split.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Selects All Records by given DeletedDate
    ''' </summary>
    ''' <param name="value">Value by which records are selected.</param>
    ''' <returns>List of matching records.</returns>
    ''' <remarks>Part of ListAs functionality all filter on exact match.  
    ''' Choice of ListAs and Link by ValueMember. 
    ''' Available for all columns able to filter. </remarks>
    Public Function ListAsSubscriptionsByDeletedDate(ByVal value As Date) As List(Of Subscription)
        ' List form of the deleted-date filter, built from full Subscription objects.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsSubscriptions(filterArgs)
    End Function

    ''' <summary>
    ''' Produce list of objects that are available for either no selections category can be selected.
    ''' 
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks>Not applicable for cascading in MultiSelect</remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        ' Combo form of the deleted-date filter with ID and Name columns only.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Number of matching filtered records
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>number of records in object</returns>
    ''' <remarks>Filter is on exact match</remarks>
    Public Function RecordCountBySubscriptionTypeId(ByVal value As Integer, ByVal DeletedDate As Date) As Integer
        ' Counts rows of the given type whose DeletedDate is on or after the supplied date, using
        ' the base RecordCount.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = DeletedDate
        filterArgs.SubscriptionTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Same counting pattern for a process Guid; RadProcessID is not unique here, so the count can
    ''' exceed 1.
    ''' </summary>
    Public Function RecordCountByRadProcessID(ByVal value As Guid, ByVal DeletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = DeletedDate
        filterArgs.RadProcessID("=") = value
        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Number of matching filtered records
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>number of records in object</returns>
    ''' <remarks>Filter is on exact match</remarks>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        ' Counts every row whose DeletedDate is on or after the given date, with no other
        ' condition.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region
#Region " Partial Methods "

    ''' <summary>
    ''' This constructor and the transaction-only one below skip NewCommon, so ClassNameAsWords and
    ''' UsesDeletedDate are not set by this class on instances built through them.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Runs NewCommon without a transaction, so the object's queries run with no mDbTransaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.new()
        NewCommon(sysArgs, Nothing)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    ''' <summary>
    ''' Usual constructor for work inside a transaction; children and lookups created by this object
    ''' are given the same transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.new()
        NewCommon(sysArgs, transaction)
    End Sub
    ''' <summary>
    ''' After base initialisation this sets the class label used in messages and turns on
    ''' deleted-date handling in the base class.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        MyBase.ClassNameAsWords = Me.ClassNameToText
        ' Set to True if object has Drop as list function and is not used as choice 
        MyBase.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Column list for the base open routine; it matches the order of the columns in mDataTableInit
    ''' and FieldNames.ToArray, so rows read from it line up with the table that mDataRow belongs
    ''' to.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  " &
                FieldNames.ID & ", " &
                FieldNames.SubscriptionName & ", " &
                FieldNames.SubscriptionTypeId & ", " &
                FieldNames.RadProcessID & ", " &
                FieldNames.LogEnabled & ", " &
                FieldNames.Information & ", " &
                FieldNames.CreatedDateTime & ", " &
                FieldNames.DeletedDate & ", " &
                FieldNames.ConcurTimeStamp & " " &
            "FROM [Core].[Subscription]"
    End Function

    ''' <summary>
    ''' The getter turns mDataRow into a dictionary; the setter loads one back and rebuilds the
    ''' state the save logic depends on.
    ''' </summary>
    Public Overrides Property [RecordData]() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A row is created first when none exists, so the setter can be used on a freshly
            ' constructed object.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            ' The loaded key decides between insert and update: a dictionary with SubscriptionId 0
            ' makes the next save an insert, and one with 42 makes it an update WHERE
            ' SubscriptionId = 42, because OldId was taken from the same value.
            Me.mbIsNew = CInt(mDataRow.Item(FieldNames.ID)) = 0
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema and the defaults a new row starts with; these defaults are what
    ''' ValidateRecord tests for (0 type, Guid.Empty process, empty name).
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim datColumn As DataColumn
            datColumn = New DataColumn(FieldNames.ID, GetType(Integer))
            datColumn.DefaultValue = 0
            .Columns.Add(datColumn)
            datColumn = New DataColumn(FieldNames.SubscriptionName, GetType(String))
            datColumn.DefaultValue = ""
            .Columns.Add(datColumn)
            datColumn = New DataColumn(FieldNames.SubscriptionTypeId, GetType(Integer))
            datColumn.DefaultValue = 0
            .Columns.Add(datColumn)
            datColumn = New DataColumn(FieldNames.RadProcessID, GetType(System.Guid))
            datColumn.DefaultValue = System.Guid.Empty
            .Columns.Add(datColumn)
            datColumn = New DataColumn(FieldNames.LogEnabled, GetType(Boolean))
            datColumn.DefaultValue = False
            .Columns.Add(datColumn)
            datColumn = New DataColumn(FieldNames.Information, GetType(String))
            datColumn.DefaultValue = ""
            .Columns.Add(datColumn)
            ' No default is given, so the value stays DBNull until loaded or set by AddNew; the
            ' CreatedDateTime getter covers that case.
            datColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(datColumn)
            datColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            datColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(datColumn)
            ' New rows start without timestamp bytes, which the ConcurTimeStamp getter returns as
            ' Nothing.
            datColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            datColumn.DefaultValue = Nothing
            .Columns.Add(datColumn)
        End With
    End Sub

#End Region


    ''' <summary>
    ''' Decides whether a delete may go ahead; provider client types ask DalvaVanProvider, and the
    ''' rest count live children and turn any into warnings.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Fail, so the provider branch and the warning branch both return a
        ' failing result unless something sets Success.
        Dim mMethodResult As New MethodResult(IMethodResult.MethodResultStatus.Fail)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebDBForm,
                    ISystemArguments.ClientTypeIndex.CSGeneric
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mMethodResult.ErrorMessage, mMethodResult.WarningMessage, ignoreWarnings) = True Then
                    mMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mMethodResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return mMethodResult

            Case Else
                Dim recordCount As Integer = 0
                Dim parentName As String = Me.ClassNameAsWords ' Used in Message Box.
                Dim childObject1 As New OutputSubscription(Me.mSysArgs, mDbTransaction)
                ' Date.Now as the bound counts only children not deleted before now; for example 3
                ' live OutputSubscription rows add "Subscription is currently assigned to 3 ...
                ' record(s)" to the warning text.
                recordCount = childObject1.RecordCountBySubscriptionId(CInt(value), Date.Now())
                If recordCount > 0 Then
                    mMethodResult.WarningMessage &= parentName & " is currently assigned to " & recordCount & " " & childObject1.ClassNameAsWords & " record(s)" & vbCrLf
                End If
                Dim childObject2 As New ScheduleProcess(Me.mSysArgs, mDbTransaction)
                recordCount = childObject2.RecordCountBySubscriptionId(CInt(value), Date.Now())
                If recordCount > 0 Then
                    mMethodResult.WarningMessage &= parentName & " is currently assigned to " & recordCount & " " & childObject2.ClassNameAsWords & " record(s)" & vbCrLf
                End If

                ' An error message wins first, then ignoreWarnings returns success even with
                ' warnings collected, then any warning fails the check; with no warning the result
                ' becomes Success.
                If Len(mMethodResult.ErrorMessage) > 0 Then
                    Return mMethodResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(mMethodResult.WarningMessage) > 0 Then
                    Return mMethodResult
                Else
                    mMethodResult.Result = IMethodResult.MethodResultStatus.Success
                    Return mMethodResult
                End If
        End Select
    End Function

    ''' <summary>
    ''' An extra tier to allow overriding with specific implementation.
    ''' </summary>
    ''' <param name="value">Value of any Integer type</param>
    ''' <param name="broadCastEvents">Optional argument to Broadcast events.</param>
    ''' <returns>MethodResult containing a success/fail status and an error message if fail.</returns>
    ''' <remarks>Used for Multi-Select UI and by Methods like DeleteRecordsByAction</remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Output subscriptions are deleted before schedule processes, and the first failing result
        ' is returned without trying the second kind.
        Try
            ' EnforceDelete is copied to the child object so enforced deletes reach the children
            ' with the same setting.
            Dim datObject1 As New OutputSubscription(Me.mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}
            Dim datObject1Result As IMethodResult = datObject1.DeleteRecordsBySubscriptionId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If datObject1Result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return datObject1Result
            End If

            Dim datObject2 As New ScheduleProcess(Me.mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}
            Dim datObject2Result As IMethodResult = datObject2.DeleteRecordsBySubscriptionId(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If datObject2Result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return datObject2Result
            End If


            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' Any exception from either child delete becomes a failed result rather than
            ' propagating, so DeleteRecord sees a failure and stops before the parent statement.
            Return New MethodResult("Error deleting child records for Subscription", ex)
        End Try
    End Function

    ''' <summary>
    ''' List of subscriptions for one process Guid with the usual DeletedDate "&gt;=" bound; several
    ''' rows may share the Guid.
    ''' </summary>
    Public Function ListAsSubscriptionsByRadProcessID(ByVal value As Guid, ByVal deletedDate As Date) As List(Of Subscription)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.RadProcessID("=") = value
        Return ListAsSubscriptions(filterArgs)
    End Function

#End Region

    ''' <summary>Returns the Datetime of last run for current subscription Id, or if not set the Default minimum date
    ''' </summary>
    ''' <returns>DateTime</returns>
    ''' <remarks></remarks>
    Public Function GetLastRun() As Date

        ' Uses the open record's key; on a new record that key is 0.
        Return GetLastRun(CInt(Me.ID))

    End Function
    ''' <summary>Returns the Datetime of last run for given subscriptions Id, or if not set the Default minimum date
    ''' </summary>
    ''' <param name="subscriptionId">The subscription id</param>
    ''' <returns>DateTime</returns>
    ''' <remarks></remarks>
    Public Function GetLastRun(ByVal subscriptionId As Integer) As Date
        ' Considers only schedule processes whose DeletedDate is now or later on the database
        ' clock, and takes their latest LastRun; MAX over no rows yields NULL.
        Dim strSQL As String = "SELECT TOP (100) PERCENT MAX(LastRun) AS maxDate FROM Core.ScheduleProcess WHERE (SubscriptionId = @SubscriptionId) AND (DeletedDate >= GETDATE())"
        Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(Me.mSysArgs, SystemArguments).Db

        Try
            Using cmd As System.Data.Common.DbCommand = db.GetSqlStringCommand(strSQL)
                db.AddInParameter(cmd, "SubscriptionId", DbType.Int32, subscriptionId)
                ' A NULL result becomes Constants.EmptyDateValue instead of an exception, so
                ' callers compare against that constant to detect "never run".
                Return Data.ExecuteScalar(Of Date)(Me.mSysArgs, mDbTransaction, cmd, Constants.EmptyDateValue) ' Replace null with Minimum Record Date
            End Using

        Catch ex As Exception

            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Guid of the process this subscription drives; the column default Guid.Empty fails
    ''' validation, so it must be set before saving.
    ''' </summary>
    Public Property RadProcessID() As Guid Implements IRadSubscription.RadProcessID
        Get
            Return CType(mDataRow(FieldNames.RadProcessID), Guid)
        End Get
        Set(ByVal value As Guid)
            mDataRow(FieldNames.RadProcessID) = value
        End Set
    End Property

    ''' <summary>
    ''' Boolean read straight from the row; AddNew sets it to True even though the column default is
    ''' False.
    ''' </summary>
    Public Property LogEnabled() As Boolean Implements IRadSubscription.LogEnabled
        Get
            Return CBool(mDataRow(FieldNames.LogEnabled))
        End Get
        Set(ByVal value As Boolean)
            mDataRow(FieldNames.LogEnabled) = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the description from SubscriptionName, so it matches the DisplayMember shown in lists
    ''' and is what ToString returns.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String Implements IRadSubscription.UniqueDescription
        Get
            Dim sDescription As New StringBuilder
            If sDescription.Length > 0 Then
                sDescription.Append(", ")
            End If
            sDescription.Append(Me.SubscriptionName)
            Return sDescription.ToString
        End Get
    End Property

    Public Property SubscriptionName() As String Implements IRadSubscription.SubscriptionName
        Get
            Return CStr(mDataRow(FieldNames.SubscriptionName))
        End Get
        Set(ByVal value As String)
            ' Trimming before storage matters for uniqueness: " Daily " is saved as "Daily", so it
            ' collides with an existing "Daily" in ValidateRecordUsingDatabase.
            mDataRow(FieldNames.SubscriptionName) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Validates and saves the record, either through the data provider or directly to the database.
    ''' </summary>
    ''' <param name="broadCastEvents">Broadcast the save to listeners.</param>
    ''' <returns>MethodResult containing status and error information.</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult Implements IRadSubscription.SaveRecord
        ' The action is fixed from mbIsNew before saving, because a successful save resets mbIsNew
        ' to False.
        Dim action As IObjectEvents.zalbeRexAction
        Dim lMethodResult As IMethodResult = New MethodResult
        If Me.mbIsNew Then
            action = IObjectEvents.zalbeRexAction.objectAdded
        Else
            action = IObjectEvents.zalbeRexAction.objectUpdated
        End If
        ' Provider client types save through DalvaVanProvider and broadcast on success; a False
        ' return becomes ProviderFail with the provider's error message.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebDBForm, _
                 ISystemArguments.ClientTypeIndex.CSGeneric
                Dim providerResult As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, Me.ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.ProviderFail
                End If
                Return providerResult
            Case Else
                ' Cleared at the start so it is True only when this save ends in a concurrency
                ' failure, telling the caller to reopen the record.
                Me.ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Database checks add to the same list, so field, duplicate-name and timestamp
                ' errors are all returned together in one failed result.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    Try
                        Using dbCmd As DbCommand = SaveRecordDbCommandCreate(mDb, Me.mbIsNew)
                            ' ExecuteNonQuery counts rows changed by the INSERT or UPDATE; an
                            ' UPDATE whose key and timestamp no longer match changes none and
                            ' returns 0.
                            If Data.ExecuteNonQuery(Me.mSysArgs, mDbTransaction, dbCmd) = 0 Then
                                ' Record was changed or removed by another user.
                                Me.ReOpenRequired = True
                                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFail)
                            End If
                            If Me.mbIsNew Then
                                ' Only inserts read ReturnId into the key column; an update's
                                ' ReturnId is just WhereId echoed back.
                                mDataRow(FieldNames.ID) = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
                            End If
                            If FieldNames.ConcurTimeStamp.Length > 0 Then
                                ' The new timestamp has to be stored, or the next update would
                                ' send the old bytes and fail the concurrency test.
                                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
                            End If
                            SaveRecordAudit(action)
                            ' AcceptChanges marks the row as unchanged after the write; this comes
                            ' after the audit and before the broadcast.
                            mDataRow.AcceptChanges()
                            If broadCastEvents Then
                                Broadcast(action, Me.ID)
                            End If
                            ' OldId follows the saved key so the next update targets this row; an
                            ' exception anywhere above leaves mbIsNew and OldId unchanged and
                            ' returns a failed result.
                            Me.OldId = Me.ID
                            Me.mbIsNew = False
                            lMethodResult.Result = IMethodResult.MethodResultStatus.Success
                        End Using
                    Catch ex As Exception
                        lMethodResult = New MethodResult("Error Saving Subscription", ex)
                    End Try
                    Return lMethodResult
                End If
        End Select
    End Function


    ''' <summary>
    ''' Filter builder for this table; each property records a condition for one column through
    ''' SetFilter, with the comparison operator passed as the optional property argument.
    ''' </summary>
    Public Class FilterArguments : Inherits Global.Torvovia.Core.BaseFilterArguments
        Public Sub New()
            MyBase.New()
            ' Every new filter starts with the base class's default deleted-date condition;
            ' callers that want to open or count by key call ClearFilterParameters before adding
            ' their own conditions.
            Me.AddDefaultDeletedDateParameter(FieldNames.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' Setting Id("&lt;&gt;") = 5 adds SubscriptionId &lt;&gt; 5; the getter returns the stored
        ''' filter value for the column, or 0 when none is set.
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(FieldNames.TABLE_NAME, FieldNames.ID, 0I)
            End Get
            Set(ByVal value As Integer)
                SetFilter(FieldNames.TABLE_NAME, FieldNames.ID, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [SubscriptionName](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(FieldNames.TABLE_NAME, FieldNames.SubscriptionName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(FieldNames.TABLE_NAME, FieldNames.SubscriptionName, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [SubscriptionTypeId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(FieldNames.TABLE_NAME, FieldNames.SubscriptionTypeId, 0I)
            End Get
            Set(ByVal value As Integer)
                SetFilter(FieldNames.TABLE_NAME, FieldNames.SubscriptionTypeId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property [RadProcessID](Optional ByVal arithOperator As String = "=") As System.Guid
            Get
                Return GetFilterValue(Of System.Guid)(FieldNames.TABLE_NAME, FieldNames.RadProcessID, System.Guid.Empty)
            End Get
            Set(ByVal value As System.Guid)
                SetFilter(FieldNames.TABLE_NAME, FieldNames.RadProcessID, System.Data.DbType.Guid, value, arithOperator)
            End Set
        End Property

        Public Property [LogEnabled](Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(FieldNames.TABLE_NAME, FieldNames.LogEnabled, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(FieldNames.TABLE_NAME, FieldNames.LogEnabled, System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property [Information](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(FieldNames.TABLE_NAME, FieldNames.Information, "")
            End Get
            Set(ByVal value As String)
                SetFilter(FieldNames.TABLE_NAME, FieldNames.Information, System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(FieldNames.TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(FieldNames.TABLE_NAME, FieldNames.CreatedDateTime, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on CreatedDateTime through the base SetDateRange;
        ''' DeletedDateRangeSet below does the same for DeletedDate.
        ''' </summary>
        Public Sub [CreatedDateTimeRangeSet](ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(FieldNames.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(FieldNames.TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(FieldNames.TABLE_NAME, FieldNames.DeletedDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub [DeletedDateRangeSet](ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(FieldNames.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(FieldNames.TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
            End Get
            Set(ByVal value As Byte())
                SetFilter(FieldNames.TABLE_NAME, FieldNames.ConcurTimeStamp, System.Data.DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names used for the SQL text, parameter names, DataRow columns and filters; renaming a
    ''' column means changing the constant here and the literal SQL strings that spell it out.
    ''' </summary>
    Public Class FieldNames
        Public Const TABLE_NAME As String = "[Core].[Subscription]"

        Public Const ID As String = "SubscriptionId"
        Public Const SubscriptionName As String = "SubscriptionName"
        Public Const SubscriptionTypeId As String = "SubscriptionTypeId"
        Public Const RadProcessID As String = "RadProcessID"
        Public Const LogEnabled As String = "LogEnabled"
        Public Const Information As String = "Information"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The order here matches GetOpenRecordSelect and mDataTableInit; InitDataRow and
        ''' GetFieldNames rely on this list to cover every column.
        ''' </summary>
        Shared Function ToArray() As String()
            Return New String() {
                ID,
                        SubscriptionName,
                        SubscriptionTypeId,
                        RadProcessID,
                        LogEnabled,
                        Information,
                        CreatedDateTime,
                        DeletedDate,
                        ConcurTimeStamp
                                    }
        End Function
    End Class


End Class
