Option Explicit On

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.CoolstoreMap
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.DapperObjects

''' <summary>
''' One row links one security group to one functionality. Deletion is recorded by DeletedDate,
''' and ClientType decides whether work runs as local SQL or through DalvaVanProvider.
''' </summary>
<DataContract()> _
Public Class SecurityGroupFunctionality
    Inherits BaseBusinessClass

    ''' <summary>
    ''' This constant is also the SecurityGroupId column name. FieldNames.SecurityGroupId, the
    ''' SecurityGroupId property, the filter arguments and OpenRecordSelect all read it, so
    ''' changing it renames that column everywhere in this class.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SecurityGroupId"
    Public Const ClassNameToText = "Security Group Functionality"
    Public Const TABLE_NAME As String = "[dbo].[SecurityGroupFunctionality]"

#Region "Child Objects"

    Private _securityGroup As SecurityGroup
    Private _functionality As Functionality

#End Region 'Child Objects

    Public SkipDbUniquesness As Boolean

#Region "Validation Constants"

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region "Select Sql Clauses"

    ''' <summary>
    ''' The list shows the raw SecurityGroupId under the caption Security Group. There is no
    ''' join to the description here.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SecurityGroupFunctionalityId, SecurityGroupId As [Security Group] FROM [dbo].[SecurityGroupFunctionality]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SecurityGroupId"

#End Region

#Region "Field Name Constants"

#Region "Property Mapping for Filter Expressions"

    ''' <summary>
    ''' This maps property names used in filter expressions to column names. Any property not
    ''' listed throws NotSupportedException, so new filterable properties must be added here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return "SecurityGroupFunctionalityId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "FunctionalityId"
                Return "FunctionalityId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"

        End Select

        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

    End Function

#End Region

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

#End Region 'Constructors

#Region "Define Common non Standard Properties/Methods"

    ''' <summary>This method is provided to enable the updating of common non-standard 
    ''' properties in a consistent manner.
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        ' This marks the table as using DeletedDate, which FilterArguments also defaults on in
        ' its constructor.
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region "Record Data property"

    ''' <summary>
    ''' Serialisable stateless method of cloning an object
    ''' </summary>

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            ' OldId is the id the update WHERE and IsTimeStampCurrent look for, so it must
            ' follow the loaded data.
            OldId = ID
            ' A record is treated as new exactly when its primary key is 0. For example,
            ' RecordData holding id 0 gives mbIsNew = True and the next save inserts, while id
            ' 42 gives an update of row 42.
            mbIsNew = CBool(CInt(mDataRow(FieldNames.SecurityGroupFunctionalityId)) = 0)
            ' Deleted state comes only from DeletedDate. Any value other than EmptyDateValue
            ' counts as deleted.
            RecordIsDeleted = CBool(Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
#End Region

#Region "Define DataTable and its Properties"

    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable
            Dim dc As DataColumn

            dc = New DataColumn(FieldNames.SecurityGroupFunctionalityId, GetType(Integer))
            ' A key of 0 marks the row as new, as shown in RecordData and ValidateRecord.
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.SecurityGroupId, GetType(Integer))
            ' -1 means no parent. SecurityGroup and Functionality return a blank parent object
            ' for it.
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.FunctionalityId, GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            ' EmptyDateValue is the not-deleted marker used throughout this class.
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)

        End With
    End Sub

#End Region

#Region "Properties"

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim builder As New StringBuilder()
            If builder.Length > 0 Then builder.Append(", ")
            builder.Append(SecurityGroupId.ToString())
            Return builder.ToString()

        End Get
    End Property

    ''' <summary>
    ''' This property is to enable the focus to be set when the record has been opened. 
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.SecurityGroupFunctionalityId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.SecurityGroupFunctionalityId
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

    ''' <summary>Return True if the Security Group Functionality record has been updated after the 
    ''' record was opened. Used to warn when invalid update will take place
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, so callers testing for 0 treat it as a new record.
            If Not IsDBNull(mDataRow(FieldNames.SecurityGroupFunctionalityId)) Then
                Return mDataRow(FieldNames.SecurityGroupFunctionalityId)
            Else
                Return 0
            End If

        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull.
            If (Not value Is Nothing _
                AndAlso Not IsDBNull(value)) Then
                mDataRow(FieldNames.SecurityGroupFunctionalityId) = value
            Else
                mDataRow(FieldNames.SecurityGroupFunctionalityId) = DBNull.Value
            End If

        End Set
    End Property

    '----Parent Table Relationships-----
    <DisplayName("Security Group")>
    <RadPropertyKey(TABLE_NAME, FieldNames.SecurityGroupId)>
    <Required(ErrorMessage:="Security Group is required")>
    <RadListFilterAttribute(True, 0)>
    <UIHint("DDLSecurityGroups")>
    Public Property SecurityGroupId() As Integer
        Get
            ' Rows made by mDataTableInit start at -1. CInt on DBNull throws
            ' InvalidCastException.
            Return CInt(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>Provides access to the object command
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SecurityGroup() As SecurityGroup

        Get
            ' The parent is loaded lazily and reloaded whenever SecurityGroupId no longer
            ' matches the cached object's ID. An id of -1 gives a blank new SecurityGroup. It
            ' shares this object's mSysArgs and mDbTransaction.
            If _securityGroup Is Nothing Then
                _securityGroup = New SecurityGroup(mSysArgs, mDbTransaction)
                _securityGroup.AddNew()
            End If
            With _securityGroup
                If CInt(.ID) <> SecurityGroupId Then
                    If SecurityGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult = .OpenRecord(SecurityGroupId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared so the next access retries the open. The
                            ' With block still holds its reference, so .ClassNameAsWords in
                            ' the message still works.
                            _securityGroup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If

                End If
            End With

            Return _securityGroup
        End Get

    End Property
    '----Parent Table Relationships-----
    <DisplayName("Functionality")>
    <RadPropertyKey(TABLE_NAME, FieldNames.FunctionalityId)>
    <Required(ErrorMessage:="Functionality is required")>
    <RadListFilterAttribute(True, 0)>
    <UIHint("DDLFunctionalitys")>
    Public Property FunctionalityId() As Integer
        Get
            Return CInt(mDataRow(FieldNames.FunctionalityId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.FunctionalityId) = value
        End Set
    End Property

    ''' <summary>Provides access to the object command
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Functionality() As Functionality

        Get
            ' The same lazy reload rule applies as for SecurityGroup, keyed on
            ' FunctionalityId, with -1 giving a blank Functionality.
            If _functionality Is Nothing Then
                _functionality = New Functionality(mSysArgs, mDbTransaction)
                _functionality.AddNew()
            End If
            With _functionality
                If CInt(.ID) <> FunctionalityId Then
                    If FunctionalityId = -1 Then
                        .AddNew()
                    Else
                        Dim methodResult As IMethodResult = .OpenRecord(FunctionalityId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _functionality = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methodResult.ErrorMessage)
                        End If
                    End If

                End If
            End With

            Return _functionality
        End Get

    End Property
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            ' The column default is EmptyDateValue, so a new row never holds DBNull here. A
            ' DBNull loaded from elsewhere makes CDate throw.
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As DateTime)
            ' DateTime.MinValue is normalised to EmptyDateValue, so both mean not deleted.
            ' RecordIsDeleted is kept in step on every assignment.
            If value = DateTime.MinValue Then value = Constants.EmptyDateValue
            Me.RecordIsDeleted = CBool(value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The column has no default, so it stays DBNull until AddNew or a load sets it.
            ' VB's Nothing for a Date is DateTime.MinValue.
            If Not IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            Else
                Return Nothing
            End If
        End Get

    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A record that has never been saved has no stamp and returns Nothing.
            If Not IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())

            Else
                Return Nothing
            End If
        End Get

        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region


#Region "Methods - Non Database"

    ''' <summary>
    ''' Creates a new instance of the object populated with default values
    ''' </summary>
    Public Overrides Sub AddNew()

        ' The flags are reset before the new row replaces mDataRow, so a following save always
        ' inserts.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()

        ' The local clock is used here. The insert command does not send this column, so the
        ' value is held only in memory until the row is reloaded.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        ' Only the key is reset. The parent ids, dates and old stamp are kept, and the next
        ' save inserts a copy.
        mDataRow(FieldNames.SecurityGroupFunctionalityId) = 0
    End Sub

#End Region

#Region "Methods - Database"

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        ' DBNull counts as not existing. Nothing passes this check and becomes id 0 through
        ' CInt.
        If IsDBNull(value) Then Return False

        Dim typedFilterArgs As New FilterArguments()
        With typedFilterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return RecordExists(typedFilterArgs)
    End Function

    ''' <summary>
    ''' Provide a new data row for the current objects data table
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A worker instance is built only to obtain a new row with this table's schema and
        ' defaults. The column list comes from FieldNames.ToArray.
        Dim wrk As New SecurityGroupFunctionality(mSysArgs, mDbTransaction)
        InitDataRow(dataRow, wrk.mDataTable.NewRow, FieldNames.ToArray())
    End Sub


    ''' <summary>Provides a way to get the id of the current object for the specified code value
    ''' The object has to be inherited from BaseClass.vb and implement the GetId function
    ''' </summary>
    ''' <param name="value">The code value to get the id for</param>
    ''' <returns>The objects id. If the code value is not found -1 is returned</returns>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Return a list of the mapped field names to be used for generic UI purposes. 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Based on the names of the fields as stored in the database. Must be overridden by child class</remarks>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Opens the record identified by the value supplied.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' CInt(Nothing) is 0, so a missing id is rejected here as well. A DBNull value throws
        ' InvalidCastException from CInt.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to open record where Id has not been specified.")

        Dim typedFilterArgs As New FilterArguments()
        With typedFilterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return OpenRecordByFilterArguments(typedFilterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Creates or updates a record depending on the state of the component variables (e.g. IsNew).
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' Creates or updates a record depending on the state of the component variables (e.g. IsNew).
    ''' </summary>

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim methodResult As IMethodResult = New MethodResult()
        Dim eSoftAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eSoftAction = IObjectEvents.zalbeRexAction.saNew
        Else
            eSoftAction = IObjectEvents.zalbeRexAction.saUpdate
        End If

        ' EntLib and MultiPC_RDSH clients hand the whole save to DalvaVanProvider. Local
        ' validation, the change check and the concurrency read are not run in that branch,
        ' and the outcome rests on the provider's Boolean and error text. Every other
        ' ClientType runs the SQL below through mDb.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.EntLib,
                ISystemArguments.ClientTypeIndex.MultiPC_RDSH

                Dim methodResultAppServer As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResultAppServer.ErrorMessage) Then

                    If broadCastEvents Then
                        Broadcast(eSoftAction, Me.ID)
                    End If
                    methodResultAppServer.Result = IMethodResult.MethodResultStatus.Success
                Else
                    ' A provider failure is reported as Unknown, with the provider's message
                    ' in ErrorMessage.
                    methodResultAppServer.Result = IMethodResult.MethodResultStatus.Unknown
                End If
                Return methodResultAppServer

            Case Else

                ' This is reset on every local save, so it only reflects the outcome of the
                ' latest attempt.
                ReOpenRequired = False

                ' First Validate that we can continue with the save.
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' An unchanged record returns Success without touching the database, writing
                ' an audit or broadcasting.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    Dim command As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsAffected As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, command)
                    ' A zero row count means the UPDATE's WHERE matched nothing: either no row
                    ' has SecurityGroupFunctionalityId = OldId any more, or its
                    ' ConcurTimeStamp differs from the one this object holds. ReOpenRequired
                    ' tells the caller to reload before trying again. The row is not marked
                    ' accepted and no event is broadcast.
                    If rowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NestedDeleted)
                    Else
                        ' ReturnId is only read back for inserts. For updates the batch sets
                        ' it to @WhereId, which is already the row's id.
                        If mbIsNew Then mDataRow(FieldNames.SecurityGroupFunctionalityId) = CInt(mDb.GetParameterValue(command, "ReturnId"))

                        ' FieldNames.ConcurTimeStamp is a non-empty constant, so the returned
                        ' stamp is always copied into the row. Without this, the next save
                        ' would send the old stamp and match no row.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(command, "ConcurTimeStamp")
                        End If

                        SaveRecordAudit(eSoftAction)
                        ' AcceptChanges clears the row's change tracking and replaces the
                        ' original values. It runs after SaveRecordAudit so the audit still
                        ' has the pre-save row state available, and before Broadcast so
                        ' listeners see an unchanged row.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Broadcast(eSoftAction, Me.ID)
                        End If

                        ' OldId is moved to the saved id only after success. After the first
                        ' insert, a following update therefore targets the new row through
                        ' @WhereId.
                        OldId = Me.ID
                        mbIsNew = False
                        methodResult.Result = IMethodResult.MethodResultStatus.Success
                    End If

                Catch ex As Exception
                    ' On an exception, mbIsNew and OldId keep their earlier values. A retry
                    ' repeats the same insert or update.
                    methodResult = New MethodResult("Error Saving Security Group Functionality", ex)
                End Try

                Return methodResult
        End Select
    End Function


#Region "Save Checked List Data"


    ''' <summary>Checks if any records exist for the current Primary Key and if not Saves 
    ''' a new record for each of the CheckedList Items
    ''' </summary>
    ''' <param name="datObject"> </param>
    ''' <param name="parentObjectTypeName"></param>
    ''' <param name="parentId"></param>
    ''' <param name="checkedValues"></param>
    ''' <param name="unCheckedValues"></param>
    ''' <param name="optionalArgument">Used when the list has checked items that need to be saved as a result of using a filter and the list is a 'Select All records in Table' type. 
    ''' Presently only used in SecurityGroupFunctionalitys and PaymentAppliedDetailsForPayment</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, _
                                                  ByVal parentObjectTypeName As String, _
                                                  ByVal parentId As Object, _
                                                  ByVal checkedValues() As Object, _
                                                  ByVal unCheckedValues() As Object, _
                                                  ByVal optionalArgument As Object) As IMethodResult

        Dim methodResult As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.EntLib,
                ISystemArguments.ClientTypeIndex.MultiPC_RDSH
                Dim methodResultAppServer As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methodResultAppServer.ErrorMessage) Then
                    methodResultAppServer.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResultAppServer.Result = IMethodResult.MethodResultStatus.Unknown
                End If

                methodResult = methodResultAppServer


            Case Else

                Dim primaryKeyValue As Integer = CInt(parentId)

                Dim typedFilterArgs As New FilterArguments()
                Dim functionalityIdFilterArg As Integer
                With typedFilterArgs
                    ' Each item is converted to Integer as it is read. An item that cannot
                    ' convert throws InvalidCastException.
                    For Each functionalityIdFilterArg In checkedValues
                        .ClearFilterParameters()
                        .SecurityGroupId("=") = primaryKeyValue
                        .FunctionalityId("=") = functionalityIdFilterArg

                        If Not RecordExists(typedFilterArgs) Then
                            AddNew()
                            SecurityGroupId = primaryKeyValue
                            FunctionalityId = functionalityIdFilterArg
                            ' Events are not broadcast for each item. The first failing save
                            ' stops the loop and its result is returned, while rows saved
                            ' before it stay saved unless mDbTransaction is rolled back.
                            methodResult = SaveRecord(False)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult

                        End If

                    Next

                    For Each functionalityIdFilterArg In unCheckedValues
                        .ClearFilterParameters()
                        .SecurityGroupId("=") = primaryKeyValue
                        .FunctionalityId("=") = functionalityIdFilterArg

                        If RecordExists(typedFilterArgs) Then
                            ' EnforceDelete stays True on this instance after the loop. Later
                            ' DeleteRecord calls on the same object then skip the
                            ' already-deleted shortcut, and GetDeleteFilterArguments takes its
                            ' clearing branch.
                            EnforceDelete = True
                            methodResult = DeleteRecordsByFilterArguments(typedFilterArgs, False, True)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult
                        End If
                    Next

                End With

                methodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

        Return methodResult
    End Function

#End Region

    ''' <summary>Used to determine if any of the fields have changed.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The command type follows mbIsNew while the timestamp parameter direction follows
    ''' bIsInsert. SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        ' Get The Command for the Save
        Dim command As DbCommand
        If mbIsNew Then
            command = CreateInsertDbCommand(myDb)
        Else
            command = CreateUpdateDbCommand(myDb)
        End If

        ' Add required parameters 
        SaveRecordDbCommandCreateAddParameters(myDb, command, bIsInsert)

        Return command
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim sql As New StringBuilder

        sql.Append("INSERT INTO [dbo].[SecurityGroupFunctionality](")
        sql.Append(FieldNames.SecurityGroupId)
        sql.Append(", FunctionalityId")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @SecurityGroupId")
        sql.Append(", @FunctionalityId")
        sql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY() gives the identity created by this INSERT in this scope, so an
        ' identity produced by a trigger is not returned. The same SELECT reads the new row's
        ' ConcurTimeStamp so the first later update can pass the concurrency check.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SecurityGroupFunctionality] WHERE SecurityGroupFunctionalityId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sql As New StringBuilder

        sql.Append("UPDATE [dbo].[SecurityGroupFunctionality] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        ' Optimistic concurrency. The update only lands if the stored ConcurTimeStamp still
        ' equals the value read when the record was opened. If another user saved in between,
        ' no row is changed and SaveRecord reports NestedDeleted.
        sql.Append(" WHERE SecurityGroupFunctionalityId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' This runs in the same batch after the UPDATE and reads back the timestamp the
        ' database now holds. SaveRecord copies it into the row, so the next update's WHERE
        ' compares against the current value.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SecurityGroupFunctionality] WHERE SecurityGroupFunctionalityId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)

        ' Add a parameter for where part of query
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, FieldNames.SecurityGroupId, DbType.Int32, Me.SecurityGroupId)
        myDb.AddInParameter(myDbCommand, FieldNames.FunctionalityId, DbType.Int32, Me.FunctionalityId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        ' The parameter is InputOutput on update, so one parameter feeds the WHERE comparison
        ' and then receives the new stamp. On insert it is Output only and any stamp already
        ' in the row, such as one kept by Clone, is not sent. The cast to SqlCommand means
        ' this only works when the Database hands out SqlClient commands; any other command
        ' type throws InvalidCastException.
        Dim paramConcurTimeStamp As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        If bIsInsert Then
            paramConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            paramConcurTimeStamp.Direction = ParameterDirection.InputOutput
            paramConcurTimeStamp.Value = Me.ConcurTimeStamp
        End If

        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' Only 0 is treated as missing by these checks.
        If SecurityGroupId = 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Security Group must be specified."))
        If FunctionalityId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.FunctionalityId, "Functionality must be specified."))

        Return errors
    End Function

    ''' <summary>Check that record has not changed or been deleted since record was opened. Expects the record to be currently closed
    ''' </summary>
    ''' <param name="errors"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
            ' Record has been deleted, undeleted or modified 
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' The column name is a non-empty constant, so the database check always runs.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim typedFilterArgs As New FilterArguments()
        With typedFilterArgs
            .ClearFilterParameters()
            ' The check looks for the row by OldId, the id it was opened with, together with
            ' the stamp held now.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(typedFilterArgs)

    End Function

#Region "Delete Records"

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals on a boxed value only matches a boxed Integer 0. A Long 0 or the string "0"
        ' passes this check.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.SecurityGroupFunctionalityId & " has not been specified.")
        Dim methodResult As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.EntLib,
                ISystemArguments.ClientTypeIndex.MultiPC_RDSH
                methodResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.saDelete, value)
                    End If
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Unknown
                End If
                Return methodResult
            Case Else
                Try
                    methodResult = OpenRecord(value)

                    ' A DeletedDate earlier than the server date counts as already deleted,
                    ' and Success is returned without running a delete unless EnforceDelete is
                    ' set. And, not AndAlso, is used here, so GetServerDate is called whenever the open succeeded.
                    If methodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        ' Have already been deleted
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult

                    ' The caller's ignoreWarnings is not passed on. Warnings from
                    ' DeleteRecordOK are always ignored at this step.
                    methodResult = DeleteRecordOK(value, True)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult

                    methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult

                    Dim typedFilterArgs As New FilterArguments()
                    With typedFilterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    Using command As DbCommand = CreateDeleteDbCommand(typedFilterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, command)
                    End Using

                    Me.RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        ' The local branch broadcasts the id that was passed in, as does the
                        ' remote branch.
                        Broadcast(IObjectEvents.zalbeRexAction.saDelete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' A SqlException with this error code is given the message from
                    ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other
                    ' exception gets the generic delete message.
                    If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Security Group Functionality' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select

    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.InvalidData)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.EntLib,
                ISystemArguments.ClientTypeIndex.MultiPC_RDSH
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.InvalidData
                End If
                Return methodResult
            Case Else
                Dim recTypeName As String = Me.ClassNameAsWords
                If Len(methodResult.ErrorMessage) > 0 Then
                    Return methodResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(methodResult.WarningMessage) > 0 Then
                    Return methodResult
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Success
                    Return methodResult
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker passed to the base is built from mSysArgs alone, without mDbTransaction.
        Return MyBase.DeleteRecordsByIds(New SecurityGroupFunctionality(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#Region "DeleteRecords by FilterArgs"

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' DeleteAllRecords sends a FilterArguments that holds only the default DeletedDate
        ' parameter, does not broadcast, and does not ignore warnings.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Security Group Functionality", ex)
        End Try

    End Function

    ''' <summary>
    ''' Return the default filter arguments to be used for any delete requests on this table.
    ''' if not enforce delete then we will just set soft delete :- Deleted Date to a new value.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments

        ' The constructor has already added the default DeletedDate parameter.
        ' ClearFilterParameters is called on it only when EnforceDelete is set.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function

    Public Function DeleteRecordsBySecurityGroupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim typedFilterArgs As FilterArguments = GetDeleteFilterArguments()

        typedFilterArgs.SecurityGroupId("=") = value
        Return DeleteRecordsByFilterArguments(typedFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByFunctionalityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim typedFilterArgs As FilterArguments = GetDeleteFilterArguments()

        typedFilterArgs.FunctionalityId("=") = value
        Return DeleteRecordsByFilterArguments(typedFilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#End Region

#End Region

#Region "Reactivate A Deleted Record"

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' The literal is never empty, so this line never exits.
        If "DeletedDate".Length = 0 Then Exit Sub

        ' A separate worker does the open and save, so this instance's row and flags are not
        ' changed by the reactivation.
        Dim wrk As New SecurityGroupFunctionality(mSysArgs, mDbTransaction)
        Dim methodResult As IMethodResult = wrk.OpenRecord(value)
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(methodResult.ErrorMessage)

        ' The child cut-off is one minute before the record's own deletion. For example, a
        ' record deleted at 10:30 passes 10:29. ReActivateChildRecords is empty for this
        ' class, so the value is not used here.
        Dim originalDeletedDate As DateTime = wrk.DeletedDate.AddMinutes(-1)

        wrk.DeletedDate = Constants.EmptyDateValue
        methodResult = wrk.SaveRecord()
        ' Failures here surface as ApplicationException, not as an IMethodResult.
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(methodResult.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' This is empty to match DeleteChildren, which removes nothing for this table.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub

#End Region

#Region "Helper Functions to return IQueryable  object(s)"

    Public Function SecurityGroupFunctionalitys() As IQueryable(Of SecurityGroupFunctionality)
        Return SecurityGroupFunctionalitys(New FilterArguments)
    End Function

    Private Function SecurityGroupFunctionalitys(ByVal filterArgs As IFilterArguments) As IQueryable(Of SecurityGroupFunctionality)
        Dim objects As New List(Of SecurityGroupFunctionality)
        Dim dt As DataTable
        Dim obj As SecurityGroupFunctionality

        Dim sql As String = FieldNames.OpenRecordSelect

        Dim orderBySQL As String = String.Empty

        Using command As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySQL)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each dataRow As DataRow In dt.Rows
            obj = New SecurityGroupFunctionality(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dataRow)
            objects.Add(obj)
        Next

        ' All matching rows are loaded into memory first. LINQ applied to the result runs over
        ' the array, not in SQL.
        Return objects.ToArray.AsQueryable

    End Function

#End Region

#Region "ListAsDataTable"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.EntLib,
                ISystemArguments.ClientTypeIndex.MultiPC_RDSH

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                Dim sql As String
                Dim whereSql As String
                Dim orderBySql As String
                Dim groupBySql As String

                ' Only an empty OptionalStringArgument is supported. Any other value throws
                ' SystemException instead of returning an empty table.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        '                sqlcode 
                        'SELECT SecurityGroupFunctionalityId, SecurityGroupId As [Security Group] FROM [dbo].[SecurityGroupFunctionality] 
                        '                END SQLCODE
                        sql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                whereSql = CreateWhereFromArrayList(filterArgs)

                Dim dt As DataTable
                Using command As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBySql, groupBySql)
                    dt = ExecuteDataTable(mSysArgs, mDbTransaction, command)
                End Using

                Return dt

        End Select

    End Function

    ''' <summary>
    ''' Combo rows show the group description, not the raw id, and are ordered by that
    ''' description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sql As String
        Dim whereSql As String
        Dim orderBySql As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                '                sqlcode 
                'SELECT  [dbo].[SecurityGroupFunctionality].SecurityGroupFunctionalityId As [ID],
                '[dbo].[SecurityGroup].SecurityGroupDescription AS [Security Group] 
                'FROM [dbo].[SecurityGroupFunctionality]  
                'LEFT OUTER JOIN [dbo].[SecurityGroup] ON [dbo].[SecurityGroupFunctionality].SecurityGroupId = [dbo].[SecurityGroup].SecurityGroupId
                'ORDER BY dbo.SecurityGroup.SecurityGroupDescription ASC
                '                END SQLCODE
                groupBySql = ""
                orderBySql = ""
                ' The LEFT OUTER JOIN keeps links whose security group row is missing. Their
                ' description comes back as NULL.
                sql = "SELECT  [dbo].[SecurityGroupFunctionality].SecurityGroupFunctionalityId As [ID], [dbo].[SecurityGroup].SecurityGroupDescription AS [Security Group] " _
                        & "FROM [dbo].[SecurityGroupFunctionality]  " _
                        & "LEFT OUTER JOIN [dbo].[SecurityGroup] ON [dbo].[SecurityGroupFunctionality].SecurityGroupId = [dbo].[SecurityGroup].SecurityGroupId"
                orderBySql = " ORDER BY " & "dbo.SecurityGroup.SecurityGroupDescription ASC"
            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sql, whereSql, orderBySql, groupBySql)

    End Function

#End Region

    ''' <summary>This function receives a list of items where each item implements the interface IListItem and tests if the current item 
    ''' is unique. 
    ''' </summary>
    ''' <param name="datTable">The list of items to check if the specified row is unique.
    ''' </param>
    ''' <param name="row">The Row to be tested for uniqueness</param>
    ''' <returns></returns>
    ''' <remarks>This is a helper function to remove the enumeration required to retrieve a item for each record being enumerated.
    ''' Instead of instantiating a object for every record the object would only be instantiated once
    ''' </remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fieldsInKey() As String = {}
        fieldsInKey = GetMappedFieldNames(fieldsInKey)
        Return IsRecordUniqueInDataTable(datTable, row, fieldsInKey)

    End Function

    ''' <summary>Fetch list returns data from table SecurityGroupFunctionality. Alternative Fetches can be found in the DAPPER file for queries that require
    ''' inner or left joins to other tables.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' No ORDER BY is applied, so row order is whatever the database returns.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter is replaced by a new FilterArguments, which carries the default
        ' DeletedDate parameter.
        If filterArgs Is Nothing Then
            filterArgs = New SecurityGroupFunctionality.FilterArguments
        End If

        Dim sql As String
        ' Select Statement
        Dim whereSql As String
        ' Where Statement
        Dim groupBySql As String

        ' Group by statement

        '   Do we want to return a subset of the table rows.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                '                sqlcode 
                'SELECT 
                '[dbo].[SecurityGroupFunctionality].SecurityGroupFunctionalityId AS [ID], 
                '[dbo].[SecurityGroup].SecurityGroupId, 
                '[dbo].[SecurityGroup].SecurityGroupDescription AS [Security Group], 
                '[dbo].[Functionality].FunctionalityId, 
                '[dbo].[Functionality].FunctionalityType AS [Functionality], 
                '[dbo].[SecurityGroupFunctionality].DeletedDate AS [Deleted Date], 
                '[dbo].[SecurityGroupFunctionality].ConcurTimeStamp AS [Concur Time Stamp] 
                'FROM [dbo].[SecurityGroupFunctionality]  
                'INNER JOIN dbo.[SecurityGroup] ON [dbo].[SecurityGroupFunctionality].[SecurityGroupId] = dbo.[SecurityGroup].[SecurityGroupId] 
                'INNER JOIN dbo.[Functionality] ON [dbo].[SecurityGroupFunctionality].[FunctionalityId] = dbo.[Functionality].[FunctionalityId]
                '                END SQLCODE
                sql = "SELECT [dbo].[SecurityGroupFunctionality].SecurityGroupFunctionalityId AS [ID], " _
                        & "[dbo].[SecurityGroup].SecurityGroupId, " _
                        & "[dbo].[SecurityGroup].SecurityGroupDescription AS [Security Group], " _
                        & "[dbo].[Functionality].FunctionalityId, " _
                        & "[dbo].[Functionality].FunctionalityType AS [Functionality], " _
                        & "[dbo].[SecurityGroupFunctionality].DeletedDate AS [Deleted Date], " _
                        & "[dbo].[SecurityGroupFunctionality].ConcurTimeStamp AS [Concur Time Stamp] " _
                        & "FROM [dbo].[SecurityGroupFunctionality]  " _
                        & "INNER JOIN dbo.[SecurityGroup] ON [dbo].[SecurityGroupFunctionality].[SecurityGroupId] = dbo.[SecurityGroup].[SecurityGroupId] " _
                        & "INNER JOIN dbo.[Functionality] ON [dbo].[SecurityGroupFunctionality].[FunctionalityId] = dbo.[Functionality].[FunctionalityId]"

                groupBySql = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sql, whereSql, orderBySql, groupBySql)

    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.EntLib,
                ISystemArguments.ClientTypeIndex.MultiPC_RDSH
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' Locally every fetchName is unsupported and throws. Only the remote provider
                ' can serve a named fetch.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.EntLib,
                ISystemArguments.ClientTypeIndex.MultiPC_RDSH
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' Locally every methodName is refused with False and a message. No exception
                ' is thrown.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.EntLib,
                ISystemArguments.ClientTypeIndex.MultiPC_RDSH
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

#Region "ListAs Functions"

    Public Function ListAsSecurityGroupFunctionalitys() As List(Of SecurityGroupFunctionality)
        ' This passes Nothing as the filter. SecurityGroupFunctionalitys() passes a new
        ' FilterArguments that carries the default DeletedDate parameter.
        Return ListAsSecurityGroupFunctionalitys(Nothing)
    End Function

    Private Function ListAsSecurityGroupFunctionalitys(ByVal filterArgs As IFilterArguments) As List(Of SecurityGroupFunctionality)
        Dim objects As New List(Of SecurityGroupFunctionality)
        Dim dt As DataTable
        Dim obj As SecurityGroupFunctionality

        Dim sql As String = FieldNames.OpenRecordSelect
        Dim groupSql As String = String.Empty

        Using command As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, groupSql)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each dataRow As DataRow In dt.Rows
            obj = New SecurityGroupFunctionality(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dataRow)
            objects.Add(obj)
        Next

        Return objects

    End Function

    ''' <summary>
    ''' Perform a Fetch of SecurityGroupFunctionalitys by SecurityGroupId
    ''' </summary>
    ''' <param name="value">The required value for the SecurityGroupId field, record must match to be returned</param>
    ''' <param name="deletedDate">All records changed on or after this date will be returned</param>
    ''' <returns>Returns a list of objects that match the filters</returns>
    ''' <remarks></remarks>
    Public Function SecurityGroupFunctionalitysBySecurityGroupId(ByVal value As Integer, _
                                      ByVal deletedDate As Date) As IQueryable(Of SecurityGroupFunctionality)

        Dim typedFilterArgs As New FilterArguments

        ' Only rows whose DeletedDate is on or after the given date match, combined with the
        ' id filter. The same pair of filters is used by the other By methods below.
        typedFilterArgs.DeletedDate(">=") = deletedDate
        typedFilterArgs.SecurityGroupId("=") = value

        Return SecurityGroupFunctionalitys(typedFilterArgs)

    End Function

    ''' <summary>
    ''' Perform a Fetch of SecurityGroupFunctionalitys by SecurityGroupId
    ''' </summary>
    ''' <param name="value">The required value for the SecurityGroupId field, record must match to be returned</param>
    ''' <param name="deletedDate">All records changed on or after this date will be returned</param>
    ''' <returns>Returns a DataTable of values that match the filters</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableBySecurityGroupId(ByVal value As Integer, _
                                      ByVal deletedDate As Date) As DataTable

        Dim typedFilterArgs As New FilterArguments

        typedFilterArgs.DeletedDate(">=") = deletedDate
        typedFilterArgs.SecurityGroupId("=") = value

        Return ListAsDataTable(typedFilterArgs)

    End Function

    ''' <summary>
    ''' Perform a Fetch of SecurityGroupFunctionalitys by SecurityGroupId
    ''' </summary>
    ''' <param name="value">The required value for the SecurityGroupId field, record must match to be returned</param>
    ''' <param name="deletedDate">All records changed on or after this date will be returned</param>
    ''' <returns>Returns a generic list of objects that match the filters</returns>
    ''' <remarks></remarks>
    Public Function ListAsSecurityGroupFunctionalitysBySecurityGroupId(ByVal value As Integer, _
                                      ByVal deletedDate As Date) As List(Of SecurityGroupFunctionality)

        Dim typedFilterArgs As New FilterArguments

        typedFilterArgs.DeletedDate(">=") = deletedDate
        typedFilterArgs.SecurityGroupId("=") = value

        Return ListAsSecurityGroupFunctionalitys(typedFilterArgs)

    End Function

    ''' <summary>
    ''' Perform a Fetch of SecurityGroupFunctionalitys by SecurityGroupId
    ''' </summary>
    ''' <param name="value">The required value for the SecurityGroupId field, record must match to be returned</param>
    ''' <param name="deletedDate">All records changed on or after this date will be returned</param>
    ''' <returns>Returns a DataTable of values that match the filters</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlBySecurityGroupId(ByVal value As Integer, _
                                      ByVal deletedDate As Date) As DataTable

        Dim typedFilterArgs As New FilterArguments

        typedFilterArgs.DeletedDate(">=") = deletedDate
        typedFilterArgs.SecurityGroupId("=") = value

        Return FetchListForComboControl(typedFilterArgs)

    End Function

    ''' <summary>
    ''' Perform a Fetch of SecurityGroupFunctionalitys by FunctionalityId
    ''' </summary>
    ''' <param name="value">The required value for the FunctionalityId field, record must match to be returned</param>
    ''' <param name="deletedDate">All records changed on or after this date will be returned</param>
    ''' <returns>Returns a list of objects that match the filters</returns>
    ''' <remarks></remarks>
    Public Function SecurityGroupFunctionalitysByFunctionalityId(ByVal value As Integer, _
                                      ByVal deletedDate As Date) As IQueryable(Of SecurityGroupFunctionality)

        Dim typedFilterArgs As New FilterArguments

        typedFilterArgs.DeletedDate(">=") = deletedDate
        typedFilterArgs.FunctionalityId("=") = value

        Return SecurityGroupFunctionalitys(typedFilterArgs)

    End Function

    ''' <summary>
    ''' Perform a Fetch of SecurityGroupFunctionalitys by FunctionalityId
    ''' </summary>
    ''' <param name="value">The required value for the FunctionalityId field, record must match to be returned</param>
    ''' <param name="deletedDate">All records changed on or after this date will be returned</param>
    ''' <returns>Returns a DataTable of values that match the filters</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByFunctionalityId(ByVal value As Integer, _
                                      ByVal deletedDate As Date) As DataTable

        Dim typedFilterArgs As New FilterArguments

        typedFilterArgs.DeletedDate(">=") = deletedDate
        typedFilterArgs.FunctionalityId("=") = value

        Return ListAsDataTable(typedFilterArgs)

    End Function

    ''' <summary>
    ''' Perform a Fetch of SecurityGroupFunctionalitys by FunctionalityId
    ''' </summary>
    ''' <param name="value">The required value for the FunctionalityId field, record must match to be returned</param>
    ''' <param name="deletedDate">All records changed on or after this date will be returned</param>
    ''' <returns>Returns a generic list of objects that match the filters</returns>
    ''' <remarks></remarks>
    Public Function ListAsSecurityGroupFunctionalitysByFunctionalityId(ByVal value As Integer, _
                                      ByVal deletedDate As Date) As List(Of SecurityGroupFunctionality)

        Dim typedFilterArgs As New FilterArguments

        typedFilterArgs.DeletedDate(">=") = deletedDate
        typedFilterArgs.FunctionalityId("=") = value

        Return ListAsSecurityGroupFunctionalitys(typedFilterArgs)

    End Function

    ''' <summary>
    ''' Perform a Fetch of SecurityGroupFunctionalitys by FunctionalityId
    ''' </summary>
    ''' <param name="value">The required value for the FunctionalityId field, record must match to be returned</param>
    ''' <param name="deletedDate">All records changed on or after this date will be returned</param>
    ''' <returns>Returns a DataTable of values that match the filters</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByFunctionalityId(ByVal value As Integer, _
                                      ByVal deletedDate As Date) As DataTable

        Dim typedFilterArgs As New FilterArguments

        typedFilterArgs.DeletedDate(">=") = deletedDate
        typedFilterArgs.FunctionalityId("=") = value

        Return FetchListForComboControl(typedFilterArgs)

    End Function

    ''' <summary>
    ''' Perform a Fetch of SecurityGroupFunctionalitys by DeletedDate
    ''' </summary>
    ''' <param name="value">All records changed on or after this date will be returned</param>
    ''' <returns>Returns a list of objects that match the filters</returns>
    ''' <remarks></remarks>
    Public Function SecurityGroupFunctionalitysByDeletedDate(ByVal value As Date) As IQueryable(Of SecurityGroupFunctionality)

        Dim typedFilterArgs As New FilterArguments

        typedFilterArgs.DeletedDate(">=") = value

        Return SecurityGroupFunctionalitys(typedFilterArgs)

    End Function

    ''' <summary>
    ''' Perform a Fetch of SecurityGroupFunctionalitys by DeletedDate
    ''' </summary>
    ''' <param name="value">All records changed on or after this date will be returned</param>
    ''' <returns>Returns a DataTable of values that match the filters</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim typedFilterArgs As New FilterArguments

        typedFilterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(typedFilterArgs)

    End Function

    ''' <summary>
    ''' Perform a Fetch of SecurityGroupFunctionalitys by DeletedDate
    ''' </summary>
    ''' <param name="value">All records changed on or after this date will be returned</param>
    ''' <returns>Returns a generic list of objects that match the filters</returns>
    ''' <remarks></remarks>
    Public Function ListAsSecurityGroupFunctionalitysByDeletedDate(ByVal value As Date) As List(Of SecurityGroupFunctionality)

        Dim typedFilterArgs As New FilterArguments

        typedFilterArgs.DeletedDate(">=") = value

        Return ListAsSecurityGroupFunctionalitys(typedFilterArgs)

    End Function

    ''' <summary>
    ''' Perform a Fetch of SecurityGroupFunctionalitys by DeletedDate
    ''' </summary>
    ''' <param name="value">All records changed on or after this date will be returned</param>
    ''' <returns>Returns a DataTable of values that match the filters</returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim typedFilterArgs As New FilterArguments

        typedFilterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(typedFilterArgs)

    End Function

    ''' <summary>              
    ''' Returns record count of SecurityGroupFunctionalitys by SecurityGroupId.
    ''' </summary>
    ''' <param name="value">The required value for the SecurityGroupId field, record must match to be counted</param>
    ''' <param name="deletedDate">All records changed on or after this date will be added to the count</param>
    ''' <remarks></remarks>
    Public Function RecordCountBySecurityGroupId(ByVal value As Integer, _
                                       ByVal deletedDate As Date) As Integer

        Dim typedFilterArgs As New FilterArguments

        typedFilterArgs.DeletedDate(">=") = deletedDate
        typedFilterArgs.SecurityGroupId("=") = value

        Return RecordCount(typedFilterArgs)

    End Function

    ''' <summary>              
    ''' Returns record count of SecurityGroupFunctionalitys by FunctionalityId.
    ''' </summary>
    ''' <param name="value">The required value for the FunctionalityId field, record must match to be counted</param>
    ''' <param name="deletedDate">All records changed on or after this date will be added to the count</param>
    ''' <remarks></remarks>
    Public Function RecordCountByFunctionalityId(ByVal value As Integer, _
                                       ByVal deletedDate As Date) As Integer

        Dim typedFilterArgs As New FilterArguments

        typedFilterArgs.DeletedDate(">=") = deletedDate
        typedFilterArgs.FunctionalityId("=") = value

        Return RecordCount(typedFilterArgs)

    End Function

    ''' <summary>              
    ''' Returns record count of SecurityGroupFunctionalitys by DeletedDate.
    ''' </summary>
    ''' <param name="value">All records changed on or after this date will be counted</param>
    ''' <remarks></remarks>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim typedFilterArgs As New FilterArguments

        typedFilterArgs.DeletedDate(">=") = value

        Return RecordCount(typedFilterArgs)

    End Function

#End Region

#Region "Fetch List Security Group Templates By Security Group"

    Public Function FetchListBySecurityGroup(ByVal filterArgs As IFilterArguments) As Object

        If filterArgs Is Nothing Then
            filterArgs = New SecurityGroupFunctionality.FilterArguments
        End If

        Dim sql As String
        ' Select Statement
        Dim whereSql As String
        ' Where Statement
        Dim groupBySql As String
        ' Group by statement

        '   Do we want to return a subset of the table rows.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                '                sqlcode 
                'SELECT SecurityGroupFunctionality.SecurityGroupId, Functionality.FunctionalityId, Functionality.FunctionalityType
                'FROM SecurityGroupFunctionality
                'INNER JOIN Functionality ON SecurityGroupFunctionality.FunctionalityId = Functionality.FunctionalityId
                '                END SQLCODE
                sql = "SELECT SecurityGroupFunctionality.SecurityGroupId, Functionality.FunctionalityId, Functionality.FunctionalityType " _
                        & "FROM SecurityGroupFunctionality " _
                        & "INNER JOIN Functionality ON SecurityGroupFunctionality.FunctionalityId = Functionality.FunctionalityId"

                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sql, whereSql, "", groupBySql)

    End Function

    Public Function FetchListForGridForNewSecurityGroup(ByVal filterArgs As IFilterArguments) As Object

        If filterArgs Is Nothing Then
            filterArgs = New SecurityGroupFunctionality.FilterArguments
        End If

        Dim sql As String
        ' Select Statement
        Dim whereSql As String
        ' Where Statement
        Dim groupBySql As String
        ' Group by statement

        '   Do we want to return a subset of the table rows.
        Select Case filterArgs.OptionalStringArgument
            ' This query does not read SecurityGroupFunctionality. It lists attribute types
            ' for each functionality.
            Case ""
                '                sqlcode 
                'SELECT Functionality.FunctionalityId, AttributeType.AttributeTypeId, AttributeType.AttributeType
                'FROM AttributeType
                'INNER JOIN FunctionalityToAttributeType ON AttributeType.AttributeTypeId = FunctionalityToAttributeType.AttributeTypeId
                'INNER JOIN Functionality ON FunctionalityToAttributeType.FunctionalityId = Functionality.FunctionalityId
                '                END SQLCODE
                sql = "SELECT Functionality.FunctionalityId, AttributeType.AttributeTypeId, AttributeType.AttributeType " _
                        & "FROM AttributeType " _
                        & "INNER JOIN FunctionalityToAttributeType ON AttributeType.AttributeTypeId = FunctionalityToAttributeType.AttributeTypeId " _
                        & "INNER JOIN Functionality ON FunctionalityToAttributeType.FunctionalityId = Functionality.FunctionalityId"

                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = CreateWhereFromArrayList(filterArgs)

        ' Rows with FunctionalityId -1 are left out of the grid. -1 is the same value
        ' mDataTableInit uses as the unset default.
        whereSql = whereSql & " AND Functionality.FunctionalityId <> -1 "

        Return FetchList(filterArgs, sql, whereSql, "", groupBySql)

    End Function

#End Region


    ''' <summary>This Class provides the ability to filter by the SecurityGroupFunctionalitys database table
    ''' </summary>
    ''' <remarks></remarks>

    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' The default operator is "=". The getter returns 0 when no Id filter has been set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer

            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SecurityGroupFunctionalityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SecurityGroupFunctionalityId, DbType.Int32, value, arithOperator)
            End Set

        End Property
        Public Property SecurityGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property FunctionalityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FunctionalityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FunctionalityId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The getter returns Nothing, which is DateTime.MinValue, when no DeletedDate filter
        ''' has been set.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new FilterArguments starts with the default DeletedDate parameter. This
        ''' includes those built in OpenRecord, RecordExists, the delete helpers and the list
        ''' functions.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    Public Class FieldNames
        '--Primary Key Column--
        Public Const Id = "SecurityGroupFunctionalityId"
        Public Const SecurityGroupFunctionalityId As String = "SecurityGroupFunctionalityId"
        '----Parent Table Fields----
        Public Const SecurityGroupId As String = SecurityGroupFunctionality.DISPLAY_FIELDNAME
        Public Const FunctionalityId As String = "FunctionalityId"

        '--Optional Audit Fields--
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"

        ''' <summary>
        ''' These columns are selected in the same order as the DataTable, and the table is read
        ''' without joins.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & _
                                                 SecurityGroupFunctionalityId & ", " & _
         SecurityGroupFunctionality.DISPLAY_FIELDNAME & ", " & _
         FunctionalityId & ", " & _
          DeletedDate & ", " & _
         CreatedDateTime & ", " & _
         ConcurTimeStamp & _
                                            " FROM " & SecurityGroupFunctionality.TABLE_NAME

        ''' <summary>
        ''' The order matches mDataTableInit and OpenRecordSelect. InitDataRow and GetFieldNames
        ''' rely on this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {SecurityGroupFunctionalityId, _
         SecurityGroupFunctionality.DISPLAY_FIELDNAME, _
         FunctionalityId, _
          DeletedDate, _
         CreatedDateTime, _
         ConcurTimeStamp}
        End Function
    End Class
End Class
