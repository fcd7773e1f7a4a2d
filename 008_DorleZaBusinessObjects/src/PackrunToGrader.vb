Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects.Constants
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Torvovia.Core.Data
Imports System.Text
Imports System.Data.Common

''' <summary>
''' One link between a packrun and a grader, held in a single DataRow. Cached and remote clients
''' send saves, deletes and most lists through DalvaVanProvider. Other clients run SQL directly
''' against [dbo].[PackrunToGrader], with a timestamp check on every update.
''' </summary>
<DataContract()>
Public Class PackrunToGrader
    Inherits BaseBusinessClass

#Region "public Constants"
    ''' <summary>
    ''' This is also the database column name. The INSERT, the parameters, the data table and the
    ''' filters all use this constant for PackrunId, so changing it changes the SQL.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackrunId"
    Public Const ClassNameToText As String = "Packrun To Grader"
    Public Const TABLE_NAME As String = "[dbo].[PackrunToGrader]"
#End Region

#Region "Object Properties"
    Private _Packrun As Packrun
    Private _Grader As Grader
#End Region

#Region "Object Variables"
    Public SkipDbUniquesness As Boolean
#End Region

#Region "Error Messages"
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region "sql "
    ''' <summary>
    ''' PackrunId is aliased as [Packrun]. The ORDER BY below uses the column name, not the alias.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackrunToGraderId, PackrunId As [Packrun] FROM [dbo].[PackrunToGrader]"
    'Note: the following is ONLY used by ListAsDataTable() method - FetchList() uses its own one
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunId"
#End Region

#Region "Constructors and Destructors"
#End Region

#Region "Inherited Methods"
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PackrunToGrader.FilterArguments
    End Function

    ''' <summary>
    ''' Maps property names used in filter expressions to column names. The Packrun and Grader
    ''' properties, and any other name, throw NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Dim FieldName As String

        Select Case m.Name
            Case "ID" : FieldName = "PackrunToGraderId"
            Case DISPLAY_FIELDNAME : FieldName = DISPLAY_FIELDNAME
            Case "GraderId" : FieldName = "GraderId"
            Case "DeletedDate" : FieldName = "DeletedDate"
            Case "CreatedDateTime" : FieldName = "CreatedDateTime"
            Case "ConcurTimeStamp" : FieldName = "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return FieldName
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region "reSoft Base Properties and Methods"
    ' Returns:  Returns the unique description for the Packrun To Grader Object
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    'default implementation if ToString() just returns the ID....class must override this method to return the 
    'TRUE unique id of the record. ToString() is used in the search record ComboBox on reSoft UI
    '
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If

            ' The description is the PackrunId alone, e.g. 42 gives "42". GraderId is not part of
            ' it, so two links to the same packrun read the same.
            sb.Append(PackrunId.ToString)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME

        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PackrunToGraderId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PackrunToGraderId"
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
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ' return the value from the column defined by the primary key
    Public Overrides Property ID() As Object
        Get
            ' DBNull is reported as 0, the same value that marks a new record.
            If IsDBNull(mDataRow.Item("PackrunToGraderId")) Then
                Return 0
            Else
                Return mDataRow.Item("PackrunToGraderId")
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PackrunToGraderId") = DBNull.Value
            Else
                mDataRow("PackrunToGraderId") = value
            End If
        End Set
    End Property


    <DisplayName("Packrun"),
   RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
   Required(ErrorMessage:="Packrun is required"),
   UIHint("DDLPackruns"),
   RadListFilter(True, 0)>
    Public Property PackrunId() As Integer
        Get
            ' The column value reaches the Integer property by implicit conversion, which throws
            ' if the column holds DBNull.
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(value As Integer)
            mDataRow.Item(DISPLAY_FIELDNAME) = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the related object Packrun
    ''' </summary>
    Public ReadOnly Property Packrun() As Packrun
        Get
            If _Packrun Is Nothing Then
                ' Built with this object's system arguments and transaction.
                _Packrun = New Packrun(mSysArgs, mDbTransaction)
                _Packrun.AddNew()
            End If

            With _Packrun
                ' The cached Packrun is reopened whenever PackrunId no longer matches its ID, so a
                ' changed PackrunId is picked up on the next read. -1, the column default, means
                ' none chosen and gives a blank new Packrun without a database read. If the open
                ' fails, the cache is dropped and ApplicationException is thrown, so the next read
                ' tries again.
                If CInt(.ID) <> PackrunId Then
                    If PackrunId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PackrunId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _Packrun = Nothing
                            Throw New ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _Packrun
        End Get
    End Property

    <DisplayName("Grader"),
   RadPropertyKey(TABLE_NAME, "GraderId"),
   Required(ErrorMessage:="Grader is required"),
   UIHint("DDLGraders"),
   RadListFilter(True, 0)>
    Public Property GraderId() As Integer
        Get
            Return mDataRow.Item("GraderId")
        End Get
        Set(value As Integer)
            mDataRow.Item("GraderId") = value
        End Set
    End Property
    ''' <summary>
    ''' Gets the related object Grader
    ''' </summary>
    Public ReadOnly Property Grader() As Grader
        Get
            If _Grader Is Nothing Then
                _Grader = New Grader(mSysArgs, mDbTransaction)
                _Grader.AddNew()
            End If

            With _Grader
                ' Same rules as Packrun: reopened when GraderId changes, blank for -1, and cache
                ' dropped with an exception when the open fails.
                If CInt(.ID) <> GraderId Then
                    If GraderId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(GraderId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _Grader = Nothing
                            Throw New ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _Grader
        End Get
    End Property

    <DisplayName("Deleted Date"),
    RadPropertyKey(TABLE_NAME, "DeletedDate"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(value As DateTime)
            ' For a DateTime, Nothing is DateTime.MinValue. Both Nothing and MinValue are
            ' therefore stored as EmptyDateValue, the value that marks a live record.
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue   'this line should always exist it forces the is deleted property to be reset if the date is outsid the range
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time"),
    RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
    DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                ' Nothing here is DateTime.MinValue. The column has no default, so a row that
                ' neither came from AddNew nor was loaded reads as MinValue.
                Return Nothing
            Else
                Return mDataRow.Item("CreatedDateTime")
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp"),
    RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
    UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow.Item("ConcurTimeStamp")
            End If
        End Get
        Set(value As Byte())
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Clear the object
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' A fresh row replaces the old one, so values from a previous record are lost. OldId 0 and
        ' mbIsNew make the next save an INSERT.
        mDataRow = CreateDataRow()

        'Defaults
        mDataRow("CreatedDateTime") = Date.Now

        ' Stored as the empty marker so the new link counts as live.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Sets the object to a NEW object but with the same data
    ''' Useful if your UI has a Extract or Clone button
    ''' </summary>
    Public Overrides Sub Clone()
        ' Every column except the key is kept, including GraderId and DeletedDate. The old
        ' timestamp stays in the row, but on an INSERT the timestamp parameter is output only.
        mbIsNew = True
        OldId = 0

        mDataRow("PackrunToGraderId") = 0

    End Sub

    ''' <summary>
    ''' does a record exist in the database, if so return true, otherwise false.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' does a record exist in the database, if so return true, otherwise false.
    ''' </summary>
    ''' <param name="value">The Key value</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' DBNull means no key and returns False without a query. Nothing converts to 0 through
        ' CInt.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New PackrunToGrader.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        Return RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Create an empty DataRow based off the object's DataTable with all the fields used
    ''' in the solution's SysConfig data provider
    ''' Sub will create a new row and add it to the passed DataTable
    ''' Purpose: Pass in a DataSet's Table and add row to the table
    ''' </summary>
    ''' <param name="dataRow"></param>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance supplies a row with this table's schema and column defaults. The
        ' base InitDataRow uses it together with FieldNames.
        Dim dataObject As New PackrunToGrader(mSysArgs, mDbTransaction)

        Dim tmpRow As DataRow = dataObject.mDataTable.NewRow

        InitDataRow(dataRow, tmpRow, PackrunToGrader.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Gets the ID from the value passed in
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return PackrunToGrader.FieldNames.ToArray
    End Function
    ''' <summary>
    ''' Open a single object via a filter that is derived from the Id value passed to the method
    ''' </summary>
    ''' <param name="value">The Key value to use to find the record</param>
    ''' <remarks>Use is expected to be MyClass.OpenRecord(prim_key_value)</remarks>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' CInt(Nothing) is 0, so Nothing is rejected here as well. A non-numeric value makes CInt
        ' throw instead of returning a result.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, _
                    "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New PackrunToGrader.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Open a single record based off the passed filter conditions provided
    ''' </summary>
    ''' <param name="filterArgs">The FilterArguments set containing the WHERE parameters and values</param>
    ''' <returns>IMethodResult - Result value is Success if record was opened, otherwise checkout the Exception or ErrorMessage properties</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Saves the record to the SQLServer Database. This routine will either INSERT or UPDATE the record based on the mbIsNew value.
    ''' If mbIsNew=TRUE, then it'll be a INSERT otherwise it'll be an UPDATE.
    ''' </summary>
    ''' <returns>Result=Success means a successful save has occurred. If result is set to 0 then the error message will contain an error message. Usually the error message will only be used for logging information</returns>
    ''' <remarks>Will not update the record if there are no changes</remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the record to the SQLServer Database. This routine will either INSERT or UPDATE the record based on the mbIsNew value.
    ''' If mbIsNew=TRUE, then it'll be a INSERT otherwise it'll be an UPDATE.
    ''' </summary>
    ''' <param name="broadCastEvents"></param>
    ''' <returns>Result=Success means a successful save has occurred. If result is set to 0 then the error message will contain an error message. Usually the error message will only be used for logging information</returns>
    ''' <remarks>Will not update the record if there are no changes</remarks>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim myResult As IMethodResult = New MethodResult

        Dim eAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eAction = IObjectEvents.zalbeRexAction.AddNew
        Else
            eAction = IObjectEvents.zalbeRexAction.Save
        End If

        Select Case mSysArgs.ClientType
            ' Cached and remote clients hand the whole save to the data provider. Local
            ' validation, the timestamp check and HasChanges do not run on this path, and the
            ' provider's answer alone decides between Success and DataProviderError.
            Case ISystemArguments.ClientTypeIndex.LocalCachedDataService, ISystemArguments.ClientTypeIndex.RemoteDataService
                Dim zResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, zResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eAction, ID)
                    End If
                    zResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    zResult.Result = IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return zResult
        End Select

        ReOpenRequired = False
        ' Order is validation, then the database timestamp check, then the no-change shortcut. An
        ' unchanged but stale record therefore reports the concurrency message rather than
        ' Success.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        If Not HasChanges() Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try

            Dim myDbCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim rows As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCmd)

            If rows = 0 Then
                ReOpenRequired = True
                myResult = New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                Return myResult
            End If

            ' For an insert the new identity comes back through the ReturnId output parameter.
            ' CInt throws if it is DBNull, which lands in the Catch and returns an error result.
            If mbIsNew Then
                mDataRow.Item("PackrunToGraderId") = CInt(mDb.GetParameterValue(myDbCmd, "ReturnId"))
            End If
            If "ConcurTimeStamp".Length > 0 Then
                mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myDbCmd, "ConcurTimeStamp")
            End If

            SaveRecordAudit(eAction)

            'Because the record has been save then we can call the dataTables AcceptChanged since ALL has now been save
            'successfully
            mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(eAction, ID)
            End If
            ' The next UPDATE targets OldId, so it must follow ID after every save. For an insert
            ' it moves from 0 to the new identity.
            OldId = ID
            ' This is cleared only after the statement, the audit and AcceptChanges have all
            ' succeeded. An exception before this point leaves the object marked new.
            mbIsNew = False
            myResult.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception
            myResult = New MethodResult("Error Saving Packrun To Grader", ex)
        End Try

        Return myResult
    End Function

    ''' <summary>
    ''' Save the value(s) related to "this" record and ones passed in that will setup or create
    ''' "this" Object where there is a one-to-many between this object Class and the related Class
    ''' </summary>
    ''' <param name="datObject">The related data Object that maybe used if this Method relies on another related record</param>
    ''' <param name="parentObjectTypeName">"this" related Class Name as a string. Example "Grader" is passed in and then this Method will create a new PackrunToGrader object, related to the passed in Grader</param>
    ''' <param name="parentId">The parent Objects ID/Key value</param>
    ''' <param name="checkedValues">An array of values representing all the items that are now "checked"/ticked</param>
    ''' <param name="unCheckedValues">An array of values representing all the items that are now "unchecked"/unticked</param>
    ''' <param name="optionalArgument">A value that maybe used to make the decision on what tables to drop after dataProcessing</param>
    ''' <returns>Result=Success means a successful save has occurred. If result is set to 0 then the error message will contain an error message. Usually the error message will only be used for logging information</returns>
    ''' <remarks>Override SaveCheckedListData() legacy reSoft base method for creating a new object on the fly when creating One-to-Many relationships in reSoft software.
    ''' This is legacy reSoft base method, new method uses FrameWork based LinQ method i.e CreateCollection()</remarks>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        ' Cached and remote clients pass both lists to the data provider in a single call.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.LocalCachedDataService, ISystemArguments.ClientTypeIndex.RemoteDataService
                Dim zResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, zResult.ErrorMessage) Then
                    zResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    zResult.Result = IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return zResult
        End Select


        Dim parID As Integer = parentId
        Dim parentIsGrader As Boolean = parentObjectTypeName IsNot Nothing AndAlso parentObjectTypeName.EndsWith(GetType(Grader).Name)
        Dim filterArgs As New PackrunToGrader.FilterArguments
        With filterArgs

            Dim i As Integer
            ' A Nothing array throws on Length, so pass an empty array for "none". The first
            ' failed save or delete returns at once, and work already done for earlier items is
            ' not undone here.
            For i = 0 To checkedValues.Length - 1
                Dim childValue As Integer = checkedValues(i)
                .ClearFilterParameters()
                If parentIsGrader Then
                    .GraderId = parID : .PackrunId = childValue
                Else
                    .PackrunId = parID : .GraderId = childValue
                End If
                If Not RecordExists(filterArgs) Then
                    ' AddNew replaces mDataRow, so any record this object held before the call is
                    ' discarded at the first checked item.
                    AddNew()
                    PackrunId = .PackrunId : GraderId = .GraderId

                    Dim r As IMethodResult = SaveRecord(False)
                    If r.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return r
                    End If
                End If
            Next

            For i = 0 To unCheckedValues.Length - 1
                Dim childValue As Integer = unCheckedValues(i)
                .ClearFilterParameters()
                If parentIsGrader Then
                    .GraderId = parID : .PackrunId = childValue
                Else
                    .PackrunId = parID : .GraderId = childValue
                End If
                If RecordExists(filterArgs) Then
                    ' EnforceDelete is left True on this object after the loop. A later
                    ' DeleteRecord or GetDeleteFilterArguments call on the same instance also runs
                    ' as an enforced delete.
                    EnforceDelete = True
                    Dim r As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If r.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return r
                    End If

                End If
            Next

        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Does the object have unsaved changes?
    ''' </summary>
    ''' <value>True if the object does need to be saved, otherwise False</value>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand

        ' The SQL is chosen by mbIsNew but the parameter directions by bIsInsert. Callers pass
        ' mbIsNew, so both agree; a different value would pair an UPDATE with an output-only
        ' timestamp.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function
    ''' <summary>
    ''' Create an SQL INSERT Command Object
    ''' </summary>
    ''' <param name="myDb">The SQL ServerDatabase Object class that will be used to create the command</param>
    ''' <returns myDbCommand >Returns the created IDbCommand used to save this object </returns>
    ''' <remarks>Sub called by SaveRecord(), when object is saved. The command is then used in the sub SaveRecordDbCreate() </remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New System.Text.StringBuilder
        ' CreatedDateTime and ConcurTimeStamp are not in the column list, so their stored values
        ' come from the database. The CreatedDateTime that AddNew puts in the row is not written
        ' by this INSERT.
        sb.Append("INSERT INTO [dbo].[PackrunToGrader](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", GraderId")

        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @PackrunId")
        sb.Append(", @GraderId")

        sb.Append(", @DeletedDate")
        ' SCOPE_IDENTITY() returns the identity created by this INSERT in this scope, so
        ' identities made by triggers or other sessions cannot reach @ReturnId. The same SELECT
        ' fetches the server-generated timestamp needed by the next UPDATE.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunToGrader] WHERE PackrunToGraderId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    ''' <summary>
    ''' Create an SQL UPDATE Command Object
    ''' </summary>
    ''' <param name="myDb">The SQL ServerDatabase Object class that will be used to create the command</param>
    ''' <returns myDbCommand >Returns the created IDbCommand for saving this object </returns>
    ''' <remarks> Sub called bySaveRecord() when object is saved. The command is then used in the sub SaveRecordDbUpdate() </remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New System.Text.StringBuilder
        sb.Append("UPDATE [dbo].[PackrunToGrader] SET ")
        sb.Append(SaveRecordUpdateSQLGet())

        ' The UPDATE matches on both the key the record was last loaded or saved under (OldId) and
        ' the timestamp held in the row. If another user saved in between, no row matches and
        ' SaveRecord returns ConcurrencyError with ReOpenRequired set.
        sb.Append(" WHERE PackrunToGraderId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        ' The trailing SELECT reads the new timestamp back into the @ConcurTimeStamp parameter, so
        ' the object can be saved again without reopening it.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunToGrader] WHERE PackrunToGraderId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' WhereId is OldId rather than ID, so editing the key column in mDataRow does not change
        ' which row the UPDATE targets. OldId is set by the RecordData setter and after each
        ' successful save.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PackrunId)
        myDb.AddInParameter(myDbCommand, "GraderId", DbType.Int32, GraderId)

        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        '-----------------------------------------------------------------------------
        'Timestamp added as a INPUT/OUTPUT parameter and is refreshed after an INSERT of UPDATE
        Dim myTimeParm As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' The direction must match the command chosen in SaveRecordDbCommandCreate. An INSERT has
        ' no timestamp yet, so the parameter is output only. An UPDATE sends the current value for
        ' the WHERE clause and receives the new one.
        If bIsInsert Then
            myTimeParm.Direction = ParameterDirection.Output
        Else
            myTimeParm.Direction = ParameterDirection.InputOutput
            myTimeParm.Value = ConcurTimeStamp
        End If
        '-----------------------------------------------------------------------------
        'Another OUTPUT parameter that has the return NEW Id value from a INSERT
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Validate the record and return a list of error conditions
    ''' </summary>
    ''' <returns>List(Of ValidateRecordResult)</returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim myResults As New List(Of IValidateRecordResult)
        ' Zero counts as unspecified for both keys. Both checks always run, so one call reports
        ' every missing key.
        If PackrunId = 0 Then
            myResults.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Packrun must be specified."))
        End If
        If GraderId = 0 Then
            myResults.Add(New ValidateRecordResult("GraderId", "Grader must be specified."))
        End If

        Return myResults
    End Function

    ''' <summary>
    ''' Function to be overridden by an inheriting class object. It defines whether the record can or 
    ''' cannot be saved based on the business rules of the inheriting class
    ''' </summary>
    ''' <param name="errors"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        'Default Test as set in Parameter Setup
        If Not IsTimeStampCurrent() Then
            'Error record change has occurred
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Check to see if the record's timestamp is still current compared to reSoftDb ? if so then returns TRUE
    ''' otherwise the record has possibly changed or been deleted and thus returns FALSE
    ''' </summary>
    ''' <returns>Boolean - True means a record is still current and Has has not been changed by other databases</returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        'Where is a empty so just return TRUE
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim filterArgs As New PackrunToGrader.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' OldId is the key the record was last loaded or saved under, matching the WHERE
            ' clause of the UPDATE.
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)

    End Function

    ''' <summary>
    ''' Delete the Record
    ''' </summary>
    ''' <param name="value">The record key value to be deleted</param>
    ''' <param name="broadCastEvents">True means Notify/Broadcast the Events that this command was processed</param>
    ''' <returns>Result=Success means a successful delete has occurred. If result is set to 0 then the error message will contain an error message.
    ''' Usually the error message will only be used for logging information</returns>
    ''' <remarks>Parent object based on the setup in the  base classes OpenRecord(ByVal vValue as Object) method</remarks>

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Equals on the boxed value matches only an Integer zero. A zero of another numeric type,
        ' or the string "0", continues on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, _
               "Unable to delete " & ClassNameAsWords & " & record where PackrunToGraderId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.LocalCachedDataService, ISystemArguments.ClientTypeIndex.RemoteDataService
                Dim zResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, zResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    zResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    zResult.Result = IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return zResult
        End Select

        Dim myResult As IMethodResult

        Try
            'Check to see if the record to be deleted is actually currently deleted
            myResult = OpenRecord(value)
            ' A record whose DeletedDate is earlier than the server's current date is treated as
            ' already deleted. Success is returned without touching the database unless
            ' EnforceDelete is set. This test runs only after the open succeeded.
            If myResult.Result = IMethodResult.MethodResultStatus.Success AndAlso (DeletedDate < (mSysArgs.GetServerDate(mDbTransaction))) And (EnforceDelete = False) Then
                myResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
                Return myResult
            End If

            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return myResult
            End If


            ' True is passed here whatever the caller asked, so warnings from DeleteRecordOK never
            ' stop this delete. Only errors do.
            myResult = DeleteRecordOK(value, True)
            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return myResult
            End If

            myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return myResult
            End If

            Dim filterArgs As New PackrunToGrader.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With

            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Dim rows As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            RecordIsDeleted = True

            DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            myResult = New MethodResult(IMethodResult.MethodResultStatus.Success)


        Catch ex As Exception

            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                ' SQL Server Constraint Violation - shared by all SQL Servers
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If

            Return New MethodResult("Error Deleting 'Packrun To Grader' Record: " & ex.Message, ex)
        End Try

        Return myResult

    End Function

    ''' <summary>
    ''' Is the record ok to delete? If not add an error message about why the records cannot be deleted
    ''' </summary>
    ''' <param name="value">The record key value to be tested</param>
    ''' <param name="ignoreWarnings">False means test for warning conditions</param>
    ''' <returns>Result=Success means a record can be deleted. If result is set then an error message, warning message or maybe both, will be returned as a string</returns>
    ''' <remarks>Record checks for dependent records (children records) first then the parent record it can belong to.</remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as Failure, and the early returns below hand back this same result. The order is:
        ' provider for cached and remote clients, then errors, then ignoreWarnings, then warnings.
        Dim myResult As New MethodResult(IMethodResult.MethodResultStatus.Failure)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.LocalCachedDataService, ISystemArguments.ClientTypeIndex.RemoteDataService
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResult.ErrorMessage, myResult.WarningMessage, ignoreWarnings) Then
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return myResult
        End Select

        Dim sName As String = ClassNameAsWords

        If Len(myResult.ErrorMessage) > 0 Then
            Return myResult
        End If


        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        If Len(myResult.WarningMessage) > 0 Then
            Return myResult
        End If

        myResult.Result = IMethodResult.MethodResultStatus.Success
        Return myResult
    End Function

    ''' <summary>
    ''' Delete all records where the primary keys are found in the passed array
    ''' </summary>
    ''' <param name="ids">The primary key values used to perform the multiple deletes on</param>
    ''' <param name="broadCastEvents">True means Notify/Broadcast the Events that this command was processed </param>
    ''' <param name="ignoreWarnings">Are we going to ignore any warning conditions. if TRUE we are going to skip any additional warning condition checks</param>
    ''' <param name="allowEnforcedDelete">True will mean you want to force the delete. It will ignore any delete validations and allow the delete of records even if dependent children Records exist</param>
    ''' <returns>IMethodResult.Result = Success means the overall deletes occured. Any error condition will mean the InnerMessage property will be populated</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance is built from mSysArgs only, without this object's transaction.
        Return DeleteRecordsByIds(New PackrunToGrader(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Delete all records in the Database
    ''' </summary>
    ''' <returns>IMethodResult.Result = Success means the overall delete operations suceeded. 
    ''' Any error condition will mean the InnerMessage property will be populated with the errors</returns>
    ''' <remarks>This Method can performs no VALIDATIONs or DELETE CONDITIONS as it just issues a SQL DELETE command on the designated Database table
    ''' So it is advisable to be careful when using this Method</remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New PackrunToGrader.FilterArguments
        ' The filter carries only its constructor defaults, and events and ignoreWarnings are both
        ' passed as False.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Default DeleteChildren code does nothing it just returns TRUE, indicating that there are no 
    ''' child records to delete.
    ''' </summary>
    ''' <param name="value">The value of the parent records Primary Key </param>
    ''' <param name="broadCastEvents">True means broadcast the message</param>
    ''' <param name="ignoreWarnings">True means ignore the warning</param>
    ''' <returns>Result=Success means a successful delete of all that records children has occurred. If result is set to 0 then the error message will contain an error message.
    ''' Usually the error message will only be used for logging information</returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            ' No child tables belong to this class, so Success is returned without deleting
            ' anything.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As PackrunToGrader.FilterArguments
        Dim filterArgs As New PackrunToGrader.FilterArguments
        ' ClearFilterParameters runs only for an enforced delete. Otherwise the DeletedDate
        ' parameter added by the FilterArguments constructor stays in the filter used by
        ' DeleteRecordsByPackrunId and DeleteRecordsByGraderId.
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Routine to delete records that exist as children of this object BELONG to a record of the Packrun type
    ''' </summary>
    ''' <param name="value">The Packrun Id use to delete all related (Child) data</param>
    ''' <param name="bBroadCastEvents">True means Notify/Broadcast the Events that this command was processed </param>
    ''' <param name="bIgnoreWarnings">Are we going to ignore any warning conditions. if TRUE we are going to skip any additional warning condition checks</param>
    Public Function DeleteRecordsByPackrunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PackrunToGrader.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackrunId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Routine to delete records that exist as children of this object BELONG to a record of the Grader type
    ''' </summary>
    ''' <param name="value">The Grader Id use to delete all related (Child) data</param>
    ''' <param name="bBroadCastEvents">True means Notify/Broadcast the Events that this command was processed </param>
    ''' <param name="bIgnoreWarnings">Are we going to ignore any warning conditions. if TRUE we are going to skip any additional warning condition checks</param>
    Public Function DeleteRecordsByGraderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PackrunToGrader.FilterArguments = GetDeleteFilterArguments()
        filterArgs.GraderId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If

        'Passed in record only
        Dim oRecord As New PackrunToGrader(mSysArgs, mDbTransaction)
        Dim myResult As IMethodResult = oRecord.OpenRecord(value)
        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(myResult.ErrorMessage)
        End If

        ' Captured before DeletedDate is cleared below. It is one minute before the record's
        ' delete time, e.g. a record deleted at 10:30 gives 10:29, so a child stamped 10:29:30
        ' still matches. ReActivateChildRecords in this class does nothing with the value.
        Dim ReactivateDateTime As DateTime = oRecord.DeletedDate.AddMinutes(-1)

        'We only want to undelete a parent record where it matches the Child records reactivation datetime.....just in case other parent records were deleted
        oRecord.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        myResult = oRecord.SaveRecord()
        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(myResult.ErrorMessage)
        End If

        ReActivateChildRecords(value, ReactivateDateTime)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    End Sub

    Public Function PackrunToGraders() As IQueryable(Of PackrunToGrader)
        ' A new FilterArguments carries the constructor's default DeletedDate parameter.
        Return PackrunToGraders(New FilterArguments)
    End Function

    ''' <summary>
    ''' AsQueryable over an in-memory array means any LINQ applied to the result runs in memory,
    ''' after every row matching filterArgs has been loaded. Each row becomes its own object sharing
    ''' this object's transaction.
    ''' </summary>
    Private Function PackrunToGraders(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackrunToGrader)
        Dim results As New List(Of PackrunToGrader)
        'Get the DataTable
        Dim datTable As DataTable

        Dim sSql As String = "SELECT  PackrunToGraderId, PackrunId, GraderId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunToGrader]"
        Dim sOrderBy As String = ""

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using


        Dim datRows As DataRowCollection = datTable.Rows
        Dim dataRow As DataRow
        Dim myPackrunToGrader As PackrunToGrader
        For Each dataRow In datRows
            myPackrunToGrader = New PackrunToGrader(mSysArgs, mDbTransaction)
            myPackrunToGrader.OpenRecordByDataRow(dataRow)

            results.Add(myPackrunToGrader)
        Next dataRow

        Return results.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' List ALL records of the object type and return the results by a DataTable
    ''' </summary>
    ''' <returns>DataTable containing ALL the record data</returns>
    ''' <remarks>DO NOT USE THIS method for desktop reSoft Forms, ALWAYS USE FetchList() instead.
    ''' ListForCombControl() method is used by reSoft front-end to populate all combo-lists within a form NOT ListAsDataTable() as per standard method template.</remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Dim filterArgs As New PackrunToGrader.FilterArguments
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List single record of the object type and return the results by a DataTable. Returned data will be based off
    ''' passed filter arguements provided. 
    ''' </summary>
    ''' <returns>DataTable containing ALL the record data</returns>
    ''' <remarks>DO NOT USE THIS method for desktop reSoft Forms, ALWAYS USE FetchList() instead.
    ''' ListForCombControl() method is used by reSoft front-end to populate all combo-lists within a form NOT ListAsDataTable() as per standard method template.</remarks>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim mySelect As String
        Dim myOrderBy As String
        Dim myGroupBy As String
        Dim myWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.LocalCachedDataService, ISystemArguments.ClientTypeIndex.RemoteDataService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        ' Only an empty OptionalStringArgument is supported; any other value throws
        ' SystemException. Cached and remote clients return before this test, so the provider
        ' handles their arguments.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                mySelect = LIST_SQL
                myOrderBy = LIST_SQL_ORDER_BY
                myGroupBy = ""
            Case Else   'NOTE: Have no idea what we should use the filterArgs.OptionalStringArgument for , it is set to BLANK for this object
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        myWhere = CreateWhereFromArrayList(filterArgs)

        'Get the DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, mySelect, myWhere, myOrderBy, myGroupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function

    ''' <summary>
    ''' Returns all the data that will be used to populate combo-lists within reSoft UI
    ''' You must have the two properties called IDField - the ID of the Object and DisplayField - value of what will be displayed within combo-list
    ''' </summary>
    ''' <returns>DataTable containing ALL the required data, ID and Value fields. That will be used to create a data-bound combo list on the UI</returns>
    ''' <remarks>The Query SQL is passed within a FILTER settings, SELECT ID=the primary key value, VALUE=the Display Field that the listed 
    ''' data will be based on. The SQL could contain a join to extract related horizontal fields. Standard reSoft Login code then use this method 
    ''' within RefreshAllCombos() method of the FormX.vb (.Net Object). The SELECT Fields can be made up from any set of fields from within an 
    ''' SQL View or reSoft table. This function will always use reSOft.DB and simple call SQL ServerDataObject FetchListForComboControl() Method </remarks>
    Public Overrides Function FetchListForComboControl() As DataTable

        Dim filterArgs As New PackrunToGrader.FilterArguments
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Returns all the data that will be used to populate combo-lists within reSoft UI
    ''' You must have the two properties called IDField - the ID of the Object and DisplayField - value of what will be displayed within combo-list
    ''' </summary>
    ''' <returns>DataTable containing ALL the required data. that will be used to create a data-bound combo list on the UI</returns>
    ''' <remarks>The Query SQL is passed within a FILTER settings, SELECT ID=the primary key value, VALUE=the Display Field that the listed 
    ''' data will be based on. The SQL could contain a join to extract related horizontal fields. Standard reSoft Login code then use this method 
    ''' within RefreshAllCombos() method of the FormX.vb (.Net Object). The SELECT Fields can be made up from any set of fields from within an 
    ''' SQL View or reSoft table. This function will always use reSOft.DB and simple call SQL ServerDataObject FetchListForComboControl() Method </remarks>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable      'This is PackrunToGrader.FetchListForComboControl()
        Dim mySelect As String
        Dim myOrderBy As String
        Dim myGroupBy As String
        Dim myWhere As String

        ' Same rule as ListAsDataTable: only an empty OptionalStringArgument is accepted.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                myGroupBy = ""
                myOrderBy = ""
                ' The LEFT OUTER JOIN keeps links whose Packrun row is missing; their display
                ' column is then NULL. The sort set just below is by Packrun comments.
                mySelect = "SELECT  [dbo].[PackrunToGrader].PackrunToGraderId As [ID], [dbo].[Packrun].Comments AS [Packrun] FROM [dbo].[PackrunToGrader]  LEFT OUTER JOIN [dbo].[Packrun] ON [dbo].[PackrunToGrader].PackrunId = [dbo].[Packrun].PackrunId"
                myOrderBy = " ORDER BY dbo.Packrun.Comments ASC"
            Case Else   'NOTE: Have no idea what we should use the filterArgs.OptionalStringArgument for , it is set to BLANK for this object
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        myWhere = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, mySelect, myWhere, myOrderBy, myGroupBy)

    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim szFieldNames() As String = {}
        szFieldNames = GetMappedFieldNames(szFieldNames)

        Return IsRecordUniqueInDataTable(datTable, row, szFieldNames)
    End Function

    ''' <summary>
    ''' Return the data requested
    ''' </summary>
    ''' <param name="filterArgs">A derived IFilterArguments object</param>
    ''' <returns>Can be an object, DataTable, DataSet, etc. If you receive an Object just cast the results to the type
    ''' returned by this function</returns>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Return the data requested using a FilterArguments object and an ORDER BY 
    ''' SQL statement.
    ''' </summary>
    ''' <param name="filterArgs">The FilterArguments object, populated with filter values and whose properties
    ''' describe a DataSourceFilter clause</param>
    ''' <param name="orderBySql">The SQL ORDER BY statement to use to sort the List data. If 
    ''' orderBySql is EMPTY then the default ORDER BY SQL statement will be used</param>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' Nothing is replaced by a new FilterArguments, which brings the default DeletedDate
        ' parameter with it.
        If filterArgs Is Nothing Then
            filterArgs = New PackrunToGrader.FilterArguments
        End If

        Dim mySelect As String
        Dim myGroupBy As String
        Dim myWhere As String

        'NOTE: In FetchList method, MUST LEFT JOIN out to ALL fields used in the Search columns & sort columns
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs leave out any link whose Packrun or Grader row is missing. The
                ' aliases such as [Packrun] and [Deleted Date] are the column names the returned
                ' list exposes.
                mySelect = "SELECT [dbo].[PackrunToGrader].PackrunToGraderId AS [ID], [dbo].[Packrun].PackrunId, [dbo].[Packrun].Comments AS [Packrun], [dbo].[Grader].GraderId, [dbo].[Grader].GraderDescription AS [Grader], [dbo].[PackrunToGrader].DeletedDate AS [Deleted Date], [dbo].[PackrunToGrader].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackrunToGrader]  INNER JOIN dbo.[Packrun] ON [dbo].[PackrunToGrader].[PackrunId] = dbo.[Packrun].[PackrunId] INNER JOIN dbo.[Grader] ON [dbo].[PackrunToGrader].[GraderId] = dbo.[Grader].[GraderId]"
                myGroupBy = ""
            Case Else   'NOTE: Have no idea what we should use the filterArgs.OptionalStringArgument for , it is set to BLANK for this object
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        myWhere = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, mySelect, myWhere, orderBySql, myGroupBy)

    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        ' Only cached and remote clients support this. A direct database client always throws.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.LocalCachedDataService, ISystemArguments.ClientTypeIndex.RemoteDataService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errMsg As String) As Boolean
        ' A direct database client performs nothing and returns False with errMsg set.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.LocalCachedDataService, ISystemArguments.ClientTypeIndex.RemoteDataService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errMsg)
            Case Else
                errMsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        ' Same rule as the string overload: only cached and remote clients run the operation.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.LocalCachedDataService, ISystemArguments.ClientTypeIndex.RemoteDataService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                Return False
        End Select
    End Function

#End Region

#Region "Table Join Methods"
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' List ALL records of the object type and return the results by a List 
    ''' </summary>
    ''' <returns>List of objects</returns>
    ''' <remarks>This is required for all Entity Framework data retrieval, thus your entity can be query as PackrunToGraders
    ''' also useful for smaller Lists that you might want to use LinQ to extract data required.</remarks>
    Public Function ListAsPackrunToGraders() As List(Of PackrunToGrader)
        Return ListAsPackrunToGraders(Nothing)
    End Function

    Public Function PackrunToGradersByPackrunId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of PackrunToGrader)
        Dim filterArgs As New PackrunToGrader.FilterArguments
        ' Keeps rows whose DeletedDate is on or after the given date, combined with equality on
        ' PackrunId. Every ByPackrunId, ByGraderId and ByDeletedDate method below uses the same
        ' pattern.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId = value
        Return PackrunToGraders(filterArgs)
    End Function

    Public Function ListAsDataTableByPackrunId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New PackrunToGrader.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackrunToGradersByPackrunId(ByVal value As Integer, deletedDate As DateTime) As List(Of PackrunToGrader)
        Dim filterArgs As New PackrunToGrader.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId = value
        Return ListAsPackrunToGraders(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackrunId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New PackrunToGrader.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function PackrunToGradersByGraderId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of PackrunToGrader)
        Dim filterArgs As New PackrunToGrader.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GraderId = value
        Return PackrunToGraders(filterArgs)
    End Function

    Public Function ListAsDataTableByGraderId(value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New PackrunToGrader.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GraderId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackrunToGradersByGraderId(ByVal value As Integer, deletedDate As DateTime) As List(Of PackrunToGrader)
        Dim filterArgs As New PackrunToGrader.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GraderId = value
        Return ListAsPackrunToGraders(filterArgs)
    End Function

    Public Function FetchListForComboControlByGraderId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New PackrunToGrader.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GraderId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function PackrunToGradersByDeletedDate(ByVal value As DateTime) As IQueryable(Of PackrunToGrader)
        Dim filterArgs As New PackrunToGrader.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PackrunToGraders(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New PackrunToGrader.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackrunToGradersByDeletedDate(ByVal value As DateTime) As List(Of PackrunToGrader)
        Dim filterArgs As New PackrunToGrader.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPackrunToGraders(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New PackrunToGrader.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Record Count of the requested filtered criteria PackrunId
    ''' </summary>
    ''' <returns>Integer total record count of the filter criteria</returns>
    Public Function RecordCountByPackrunId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New PackrunToGrader.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Record Count of the requested filtered criteria GraderId
    ''' </summary>
    ''' <returns>Integer total record count of the filter criteria</returns>
    Public Function RecordCountByGraderId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New PackrunToGrader.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GraderId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Return the Record Count of the requested filtered criteria DeletedDate
    ''' </summary>
    ''' <returns>Integer total record count of the filter criteria</returns>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New PackrunToGrader.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Constructors and Destructors"
    ''' <summary>
    ''' New a PackrunToGrader without a SystemArguments value passed. So just call MyBase.New 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' New a PackrunToGrader passing in a pre-populated ISystemArguments object
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)

    End Sub

    ''' <summary>
    ''' New a PackrunToGrader passing in a live database transaction
    ''' </summary>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)

    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)

    End Sub

    ''' <summary>
    ''' Code that is common to all constructors for the class
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        'Note: ALL code WITHIN this procedure IS called when an object is created
        Me.ClassNameAsWords = ClassNameToText
        ' Marks this class as soft-deleting: a DeletedDate other than EmptyDateValue marks the
        ' record deleted.
        Me.UsesDeletedDate = True

    End Sub

#End Region

#Region "Public Property"
    ''' <summary>
    ''' These six columns must stay in step with FieldNames, the list queries and mDataTableInit
    ''' when a column is added.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Const sSql As String = "SELECT  PackrunToGraderId, PackrunId, GraderId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunToGrader]"
        Return sSql
    End Function

    ''' <summary>
    ''' Read/Write the current 'visible' record data of the object. Note object record will not be added to the database
    ''' until a SaveRecord() method has been called.
    ''' </summary>
    ''' <value>Key/Value Pair data where Key=field name (must be the same field in the data table) and Value=the field Value</value>
    ''' <returns>Key/Value Pair data where Key=field name and Value=the field Value</returns>
    ''' <remarks>
    ''' Use AddNew() method to create an new data record to be passed in. AddNew() will initialise the object so that it can be saved into the dbase as new record.
    ''' Legacy properties GetRecord() and PutRecord() have now been changed to RecordData property. So GetRecord() = Read and
    ''' PutRecord() = Write.
    ''' </remarks>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' A zero key marks the data as new, so the next save inserts. The key must convert to
            ' an Integer here, so DBNull in the key column throws.
            mbIsNew = (CInt(mDataRow.Item("PackrunToGraderId")) = 0)
            ' Keeps RecordIsDeleted in step with the loaded DeletedDate, the same rule the
            ' DeletedDate setter applies.
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property
#End Region


#Region "Friend Methods - used by other BusinessObjects"
#End Region

#Region "Protected Methods"
    ''' <summary>
    ''' This Dictionary maps the BO's Field Names with proper Database table Names
    ''' It is essential so that the BO can be used in the Generic UI 
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        Dim c As DataColumn
        With mDataTable

            c = New DataColumn("PackrunToGraderId", GetType(Integer))
            ' 0 marks a record not yet inserted. The RecordData setter treats a zero key as new.
            c.DefaultValue = 0
            .Columns.Add(c)

            c = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            ' -1 marks a Packrun not yet chosen. The Packrun getter returns a blank object for it
            ' instead of querying.
            c.DefaultValue = -1
            .Columns.Add(c)

            c = New DataColumn("GraderId", GetType(Integer))
            ' -1 marks a Grader not yet chosen, with the same effect on the Grader getter.
            c.DefaultValue = -1
            .Columns.Add(c)

            c = New DataColumn("DeletedDate", GetType(DateTime))
            c.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(c)


            ' No default is set. CreatedDateTime stays DBNull until AddNew sets it or a loaded row
            ' supplies it.
            c = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(c)


            c = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            c.DefaultValue = Nothing
            .Columns.Add(c)

        End With

    End Sub

#End Region

#Region "Private Methods"

#End Region

#Region "List Methods"
    ''' <summary>
    ''' List ALL records of the object type and return the results with LIST object.
    ''' </summary>
    ''' <param name="filterArgs">The list of SQL Parameters used to filter and sort the List Data</param>
    ''' <returns>List of Objects Filtered and sorted based on the passed IFilterArguments</returns>
    ''' <remarks>This is required for all Entity Framework data retrieval, thus your entity can be query as PackrunToGraders
    ''' also useful for smaller Lists that you might want to use LinQ to extract data required.</remarks>
    Public Function ListAsPackrunToGraders(ByVal filterArgs As IFilterArguments) As List(Of PackrunToGrader)
        Dim results As New List(Of PackrunToGrader)
        'Get the DataTable
        Dim datTable As DataTable

        Dim sSql As String = "SELECT  PackrunToGraderId, PackrunId, GraderId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunToGrader]"
        Dim sOrderBy As String = ""

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using


        Dim datRows As DataRowCollection = datTable.Rows
        Dim dataRow As DataRow
        Dim myPackrunToGrader As PackrunToGrader
        For Each dataRow In datRows
            myPackrunToGrader = New PackrunToGrader(mSysArgs, mDbTransaction)
            myPackrunToGrader.OpenRecordByDataRow(dataRow)

            results.Add(myPackrunToGrader)
        Next dataRow

        Return results
    End Function

#End Region

#Region "Inner Classes"

    ''' <summary>
    ''' Each property takes an optional comparison operator that defaults to "=", e.g.
    ''' GraderId("&lt;&gt;") = 5 excludes grader 5. The constructor adds a default DeletedDate
    ''' parameter, so every new instance starts with that condition.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Write-only. Sets one filter over a list of grader ids using the given operator.
        ''' </summary>
        Public WriteOnly Property GraderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "GraderId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Get/Set the PackrunToGraderId filter parameter for use with the SqlCondition() method used
        ''' to monitor filter arguments before a SQL statement is constructed.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunToGraderId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackrunToGraderId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Get/Set the PackrunId field we want to fetch in the SELECT command
        ''' </summary>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Get/Set the GraderId field we want to fetch in the SELECT command
        ''' </summary>
        Public Property GraderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GraderId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "GraderId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Get/Set the DeletedDate parameter for use with the SqlCondition method
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filter a "range" of date values from the fromDate to toDate values passed
        ''' </summary>
        ''' <param name="fromDate">The earlier date value</param>
        ''' <param name="toDate">The latter date value</param>
        ''' <remarks>fromDate and toDate DateTime parameters can be used 
        ''' to seek between two dates that include a time component.</remarks>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Get/Set the CreatedDateTime parameter for use with the SqlCondition method
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filter a "range" of date values from the fromDate to toDate values passed
        ''' </summary>
        ''' <param name="fromDate">The earlier date value</param>
        ''' <param name="toDate">The latter date value</param>
        ''' <remarks>fromDate and toDate DateTime parameters can be used 
        ''' to seek between two dates that include a time component.</remarks>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Get/Set the ConcurTimeStamp parameter for use with the SqlCondition method
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.New()

            Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

    Public Class FieldNames

        Public Const Id As String = "PackrunToGraderId"

        Public Const PackrunToGraderId As String = "PackrunToGraderId" 'Primary Key, Identity field

        Public Const PackrunId As String = "PackrunId" 'Primary Key if StandingData Table

        Public Const GraderId As String = "GraderId" 'Primary Key if StandingData Table

        Public Const DeletedDate As String = "DeletedDate"

        Public Const CreatedDateTime As String = "CreatedDateTime"

        Public Const ConcurTimeStamp As String = "ConcurTimeStamp" 'Concurrency TimeStamp

        Public Const OpenRecordSelect As String = "SELECT  PackrunToGraderId, PackrunId, GraderId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunToGrader]"

        Public Shared Function ToArray() As String()
            ' Same six columns as OpenRecordSelect and mDataTableInit; GetFieldNames and
            ' InitDataRow both use this list.
            Return New String() {"PackrunToGraderId", "PackrunId", GraderId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
End Class
