Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports DorleZa.DapperObjects
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' A database table which holds both the standard and a customer's portal inventory formats
''' 1 - Standard
''' 2 - Customer specific
''' </summary>
<DataContract()> _
Public Class PortalInventoryFormat
    Inherits BaseBusinessClass

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The overloads only forward to the base class. The transaction forms let this object's
    ''' commands join a caller's DbTransaction, and helper instances made in InitDataRow,
    ''' ReActivateRecord and the list loaders are built from mSysArgs and mDbTransaction in the same
    ''' way.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
#Region "Interface Properties"
    ''' <summary>
    ''' Known PortalInventoryFormatId values. Undefined = 0 is the same value a new, unsaved row
    ''' carries through the column default set in mDataTableInit.
    ''' </summary>
    Public Enum PortalInventoryFormatIndex
        Undefined = 0
        Standard = 1
        CalsaVel = 2
    End Enum
#End Region
#Region "Common Class Methods"

    ''' <summary>
    ''' Runs the base setup first, then sets the readable class name used in messages such as
    ''' DeleteRecord's warning and flags the type as one that uses DeletedDate for soft deletes.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The opening SELECT comes from FieldNames.OpenRecordSelect, which lists the same five columns
    ''' that mDataTableInit defines, so a loaded row fits the in-memory schema.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Exposes the row as a dictionary through DataRowToRecordData; the setter rebuilds the
    ''' object's state from such a dictionary.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A fresh row is created first when none exists yet, so the copy below always has a
            ' target row.
            If mDataRow Is Nothing Then
                NewData()
            End If

            RecordDataToDataRow(value, mDataRow)
            ' OldId is kept in step with the incoming ID because updates and the timestamp check
            ' filter on OldId, not ID.
            OldId = ID
            ' The record counts as new exactly when the incoming ID is 0; for example a dictionary
            ' taken from an unsaved AddNew row carries 0, so the next save builds an INSERT.
            mbIsNew = CInt(mDataRow(FieldNames.PortalInventoryFormatId)) = 0
            ' RecordIsDeleted is derived from the incoming date instead of being copied, so any
            ' DeletedDate other than EmptyDateValue marks the record deleted.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the column schema every row of this object uses. The defaults matter because a new
    ''' row starts from them before any property is set.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim newCol As DataColumn = New DataColumn(FieldNames.PortalInventoryFormatId, GetType(Integer))
            ' Default 0 marks an unsaved record; RecordData, Clone, OpenRecord and the
            ' FilterArguments Id fallback all treat 0 as no ID.
            newCol.DefaultValue = 0
            .Columns.Add(newCol)

            newCol = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            newCol.DefaultValue = ""
            .Columns.Add(newCol)

            newCol = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            ' EmptyDateValue rather than DBNull stands for not deleted; the DeletedDate setter,
            ' RecordData and AddNew all compare against the same constant.
            newCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(newCol)

            newCol = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            ' No default, so this is DBNull until AddNew sets it or a loaded row supplies it;
            ' CreatedDateTime then returns Nothing for DBNull.
            .Columns.Add(newCol)

            ' Row-version bytes from the database. They are compared in the UPDATE WHERE clause
            ' and in IsTimeStampCurrent to detect changes made by others since loading.
            newCol = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            newCol.DefaultValue = Nothing
            .Columns.Add(newCol)

        End With
    End Sub
#End Region
#Region "Filter Argument Methods"
    ''' <summary>
    ''' Lets the base create filter objects of this type's own FilterArguments, which carry the
    ''' default deleted-date parameter from their constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property used in a filter expression to its column; for example a member named
    ''' PortalInventoryFormatDescription maps to DISPLAY_FIELDNAME. Any other member name throws
    ''' NotSupportedException, so a new filterable property needs its own Case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.PortalInventoryFormatId
            Case "PortalInventoryFormatDescription"
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region
#Region "Properties"
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' ToString returns UniqueDescription, so bound lists and debug output show the description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the text that identifies the record. With one key field, a description of "Standard"
    ''' yields just "Standard"; further key fields would be appended after the separator check used
    ''' here.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            'Should replicate the key join fields

            Dim sb As New Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(PortalInventoryFormatDescription)

            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember point at the description column, and ValueMember and
    ''' PrimaryKeyFieldName at the ID column, so lookups and bound lists show the description and
    ''' store the ID.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PortalInventoryFormatId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PortalInventoryFormatId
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

    ''' <summary>
    ''' A DBNull ID reads as 0, which the rest of the class treats as an unsaved record. Setting
    ''' Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.PortalInventoryFormatId)) Then Return 0
            Return mDataRow(FieldNames.PortalInventoryFormatId)
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.PortalInventoryFormatId) = DBNull.Value
            Else
                mDataRow(FieldNames.PortalInventoryFormatId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter trims the value, so " Standard " is stored and validated as "Standard", and
    ''' Nothing becomes an empty string through the Visual Basic Trim function. ValidateRecord
    ''' repeats the required check in code.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.PortalInventoryFormatDescription)> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Description is required")> _
    <DisplayName("Description")>
    Public Property PortalInventoryFormatDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Setting Nothing, which is Date.MinValue, is stored as EmptyDateValue, and RecordIsDeleted
    ''' follows the result: any real date marks the record deleted, and clearing the date
    ''' reactivates it.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Deleted Date")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(value As Date)
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here: the value comes from AddNew or from a loaded row, and CreateInsertDbCommand
    ''' does not include this column in the INSERT.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Created Date Time")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
            Return mDataRow(FieldNames.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Hidden in forms but carried through every round trip, because an update needs the loaded
    ''' value to match the stored row; DBNull reads as Nothing.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <UIHint("HiddenInput")> _
    <DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value() As Byte)
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region
#Region "Field Names"

    ''' <summary>
    ''' Column names for SQL text, filters and the DataTable; Id is an alias of
    ''' PortalInventoryFormatId.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = FieldNames.PortalInventoryFormatId
        Public Const PortalInventoryFormatId As String = "PortalInventoryFormatId"
        Public Const PortalInventoryFormatDescription As String = "PortalInventoryFormatDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' SELECT used when opening one record. Its columns must stay the same as those added in
        ''' mDataTableInit and listed by ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  " & FieldNames.PortalInventoryFormatId & _
                ", " & FieldNames.PortalInventoryFormatDescription & _
                ", " & FieldNames.DeletedDate & _
                ", " & FieldNames.CreatedDateTime & _
                ", " & FieldNames.ConcurTimeStamp & _
                " FROM [dbo].[PortalInventoryFormat]"

        ''' <summary>
        ''' Column list and order used by InitDataRow and GetFieldNames.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.PortalInventoryFormatId, _
            FieldNames.PortalInventoryFormatDescription, _
            FieldNames.DeletedDate, _
            FieldNames.CreatedDateTime, _
            FieldNames.ConcurTimeStamp}
        End Function
    End Class
#End Region
#Region "Public Methods"

    ''' <summary>
    ''' Starts a new record: a fresh row with ID 0 from the column default, the current local time
    ''' as creation time and the not-deleted date, so the next save is an INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into a copy for insertion: all field values stay, but the ID and
    ''' OldId become 0 and the record is marked new, so SaveRecord inserts a second row. The copy
    ''' keeps the same description, which ValidateRecordUsingDatabase compares against other rows.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PortalInventoryFormatId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without a query. Otherwise the value is converted to Integer
    ''' and looked up by ID, so a value that cannot convert throws.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds a template row from a fresh instance's schema and lets the base fill the given row
    ''' using the FieldNames.ToArray column list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim tempDataRow As DataRow = (New PortalInventoryFormat(mSysArgs, mDbTransaction)).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, tempDataRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Typed wrapper that asks the base lookup for the ID as an Integer.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' CInt(value) = Nothing compares with 0, so an ID of 0, or Nothing, which converts to 0,
    ''' returns a WarningAction result without querying.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.WarningAction, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by exact description match. The filter also keeps the default deleted-date condition
    ''' from the FilterArguments constructor.
    ''' </summary>
    Public Function OpenRecordByPortalInventoryFormatDescription(ByVal portalInventoryFormatDescription As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PortalInventoryFormatDescription("=") = portalInventoryFormatDescription
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Returns whether any row matches the description exactly, with the same default deleted-date
    ''' condition applied.
    ''' </summary>
    Public Function RecordExistsForPortalInventoryFormatDescription(ByVal portalInventoryFormatDescription As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PortalInventoryFormatDescription("=") = portalInventoryFormatDescription
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' On the data-server client types the provider performs the whole save. Locally it validates,
    ''' returns early for unchanged records, runs an INSERT or an UPDATE, then copies back the new
    ''' ID and timestamp, audits and broadcasts.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult
        Dim rSoftaction As IObjectEvents.zalbeRexAction
        ' The action for the audit and the broadcast is chosen before saving, while mbIsNew still
        ' says whether this is an insert.
        If mbIsNew Then rSoftaction = IObjectEvents.zalbeRexAction.AddNew Else rSoftaction = IObjectEvents.zalbeRexAction.Edit

        '===============================================================================
        'SERVER METHOD CALL
        '===============================================================================
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataServer, ISystemArguments.ClientTypeIndex.RemoteDataServer
                Dim serverResult As IMethodResult = New MethodResult
                ' The provider writes its error text into serverResult.ErrorMessage; only the
                ' Boolean decides between Successful and FatalError, and events are broadcast only
                ' on success.
                Dim rawResult As Boolean = mSysArgs.DalvaVanProvider.SaveRecordData(Me, serverResult.ErrorMessage)
                If rawResult Then
                    If broadCastEvents Then Broadcast(rSoftaction, ID)
                    serverResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    serverResult.Result = IMethodResult.MethodResultStatus.FatalError
                End If
                Return serverResult
        End Select
        '===============================================================================
        'END
        '===============================================================================
        ReOpenRequired = False
        ' Code checks run first and database checks add to the same list, so a caller sees an
        ' empty-description error together with duplicate or concurrency errors.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then Return New MethodResult(errors)
        ' Unchanged records report success without touching the database.
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Try
            Dim myDbCommand As Common.DbCommand
            myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim cnt As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

            ' cnt = Nothing compares with 0. No affected row means the UPDATE's WHERE on OldId and
            ' the loaded timestamp matched nothing, so ReOpenRequired tells the caller to reload
            ' before trying again.
            If cnt = Nothing Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordAlreadyUpdated)
            End If
            If mbIsNew Then
                ' ReturnId is filled from SCOPE_IDENTITY() by the second statement of the insert
                ' batch.
                mDataRow(FieldNames.PortalInventoryFormatId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If
            ' The new timestamp is stored so the next UPDATE's WHERE clause matches; without it
            ' the next save would affect no row and report RecordAlreadyUpdated.
            If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            SaveRecordAudit(rSoftaction)

            ' AcceptChanges marks the row's current values as its saved state.
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(rSoftaction, ID)
            ' OldId now holds the saved ID, which later updates use as WhereId and
            ' IsTimeStampCurrent uses as its ID filter.
            OldId = ID

            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
            ' Any exception, including a database error, is returned as a failed result rather
            ' than thrown; ReOpenRequired stays False in that case.
            result = New MethodResult("Error Saving Portal Inventory Format", ex)
        End Try
        Return result

    End Function
    ''' <summary>
    ''' This is an implementation method from the interface and should not be changed.  It handles
    ''' the save methods used when specifying records on certain parent screens like Edit Customer
    ''' Agents which comes off the Customer Screen.  If this is a screen which is reached off another screen
    ''' or view sa a child then change it to suit, other wise leave as it is.
    ''' </summary>
    ''' <param name="datObject"></param>
    ''' <param name="parentObjectTypeName"></param>
    ''' <param name="parentId"></param>
    ''' <param name="checkedValues"></param>
    ''' <param name="unCheckedValues"></param>
    ''' <param name="optionalArgument"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, _
    ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        '==============================================================================
        'SERVER METHOD CALL - DO NOT CHANGE
        '==============================================================================
        Select Case mSysArgs.ClientType
            ' The remote branch forwards the parent, checked and unchecked values unchanged; only
            ' the provider's Boolean sets the result.
            Case ISystemArguments.ClientTypeIndex.RemoteDataServer, ISystemArguments.ClientTypeIndex.DataServer
                Dim serverResult As IMethodResult = New MethodResult
                Dim rawResult As Boolean = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, _
                    optionalArgument, serverResult.ErrorMessage)
                If rawResult Then
                    serverResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    serverResult.Result = IMethodResult.MethodResultStatus.FatalError
                End If
                Return serverResult
        End Select
        '===============================================================================
        'END
        '===============================================================================
        Dim parentIdValue As Integer = CInt(parentId)
        ' One filter object is reused across both loops, and each pass clears it before use.
        Dim filterArgs As New FilterArguments
        With filterArgs
            For i As Integer = 0 To checkedValues.Length - 1
                Dim childId As Integer = CInt(checkedValues(i))
                .ClearFilterParameters()
                If Not RecordExists(filterArgs) Then
                    AddNew()
                    Dim result As IMethodResult = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                End If
            Next
            ' Each unchecked ID that exists is deleted with EnforceDelete set and broadcasting
            ' off. The first failure stops the loop and is returned, and deletions already made
            ' are not undone here.
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim childId As Integer = CInt(unCheckedValues(i))
                .ClearFilterParameters()
                .Id("=") = childId
                If RecordExists(filterArgs) Then
                    EnforceDelete = True
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
                End If
            Next
        End With
        ' Reached only when every add and every delete in both loops succeeded.
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The insert or update choice comes from mbIsNew while the timestamp parameter's direction
    ''' comes from bIsInsert; SaveRecord passes mbIsNew for both, which keeps the two in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As Common.DbCommand
        Dim myDbCommand As Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Inserts only the description and the deleted date. The second statement reads
    ''' SCOPE_IDENTITY() and that row's timestamp into the ReturnId and ConcurTimeStamp output
    ''' parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As Common.DbCommand
        Dim sb As New Text.StringBuilder
        sb.Append("INSERT INTO [dbo].[PortalInventoryFormat](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @PortalInventoryFormatDescription")
        sb.Append(", @DeletedDate")
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PortalInventoryFormat] WHERE PortalInventoryFormatId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)

    End Function

    ''' <summary>
    ''' The SET clause comes from the base. Matching both OldId and the loaded timestamp makes the
    ''' statement affect 0 rows if the row changed since loading, which SaveRecord turns into
    ''' RecordAlreadyUpdated; the trailing SELECT reads back the new timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As Common.DbCommand
        Dim sb As New Text.StringBuilder
        sb.Append("UPDATE [dbo].[PortalInventoryFormat] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE PortalInventoryFormatId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PortalInventoryFormat] WHERE PortalInventoryFormatId=@WhereId")
        Dim myDbCommand As Common.DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' OldId, not ID, identifies the row, so the row originally loaded is updated even if ID
        ' was changed in memory.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Parameters shared by both commands. The timestamp is a 14-byte binary parameter: output-only
    ''' on insert, and on update input-output, sending the loaded value for the WHERE comparison and
    ''' receiving the new one.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PortalInventoryFormatDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' The cast requires a SQL Server command; a command from any other provider throws
        ' InvalidCastException here.
        With DirectCast(myDbCommand, SqlClient.SqlCommand)
            Dim sqlParameterConcurTimeStamp As SqlClient.SqlParameter
            sqlParameterConcurTimeStamp = .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            If bIsInsert Then
                sqlParameterConcurTimeStamp.Direction = ParameterDirection.Output
            Else
                sqlParameterConcurTimeStamp.Direction = ParameterDirection.InputOutput
                sqlParameterConcurTimeStamp.Value = Me.ConcurTimeStamp
            End If
        End With
        ' For inserts ReturnId receives the new identity; for updates the batch sets it to
        ' @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only that a description is present. Because the setter trims, a value of spaces
    ''' arrives here as empty and is rejected.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(PortalInventoryFormatDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Counts rows with the same description and a different ID. Saving "Standard" as ID 5 fails
    ''' when ID 2 is already "Standard", while re-saving ID 2 itself passes; a new record has ID 0,
    ''' so every existing match counts.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PortalInventoryFormatDescription("=") = PortalInventoryFormatDescription
            .Id("<>") = ID
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  " & _
                "Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' Adds the concurrency message when the stored row no longer carries the timestamp loaded
        ' into this object.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Returns True without a query when no timestamp column name is set; otherwise asks the base
    ''' whether the row with OldId still has the in-memory timestamp.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Remote client types delegate to the provider with the current EnforceDelete flag. Locally
    ''' the record is opened, checked with DeleteRecordOK, children are handled, and then the delete
    ''' command runs, is audited and broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        '===============================================================================
        'SERVER METHOD CALL - DO NOT CHANGE!!!
        '===============================================================================
        If value.Equals(0) Then
            ' value.Equals(0) matches a boxed Integer 0 only, and a Nothing value throws
            ' NullReferenceException at this test.
            Return New MethodResult(IMethodResult.MethodResultStatus.WarningAction, _
                "Unable to delete " & ClassNameAsWords & " & record where PortalInventoryFormatId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataServer, ISystemArguments.ClientTypeIndex.RemoteDataServer
                Dim serverResult As IMethodResult = New MethodResult
                Dim rawResult As Boolean = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, serverResult.ErrorMessage)
                If rawResult Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    serverResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    serverResult.Result = IMethodResult.MethodResultStatus.FatalError
                End If
                Return serverResult
        End Select
        '===============================================================================
        'END
        '===============================================================================
        Try
            ' Opening loads the row into this object, so DeletedDate below is the stored value and
            ' the audit and broadcast refer to this record.
            Dim result As IMethodResult = OpenRecord(value)
            ' If the loaded record's DeletedDate is already before the server date, it is reported
            ' as deleted without a database change, unless EnforceDelete is set. This test runs
            ' only after OpenRecord succeeded.
            If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            ' A failed open, such as an ID with no row, is returned unchanged.
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
            ' DeleteRecordOK is called with True for ignoreWarnings, so warnings alone do not stop
            ' this delete.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result
            ' DeleteChildren below has no child tables to process and returns Successful.
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then Return result

            'Delete this records
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            ' CreateDeleteDbCommand from the base builds the statement for this ID filter.
            Using myDbCommand As Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                Dim cnt As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using


            ' After the row is deleted, this flag keeps a later save from treating the object as a
            ' live record.
            RecordIsDeleted = True 'Make sure it is not saved as other it will be reseting the deleteddate to empty.
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            ' SQL Server error 547 is a constraint conflict, such as another table still
            ' referencing this ID, and it gets the framework's foreign-key message instead of the
            ' raw text.
            If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult( _
                    CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            Return New MethodResult("Error Deleting 'Portal Inventory Format' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Remote client types ask the provider, which fills the error and warning texts. Locally only
    ''' the messages already on the result are tested: an error returns WarningAction,
    ''' ignoreWarnings returns Successful, a warning returns WarningAction, and otherwise the result
    ''' is Successful.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.WarningAction)
        '===============================================================================
        'SERVER METHOD CALL
        '===============================================================================
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataServer, ISystemArguments.ClientTypeIndex.RemoteDataServer
                Dim rawResult As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings)
                If rawResult Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.WarningAction
                End If
                Return result
        End Select
        '===============================================================================
        'END
        '===============================================================================
        'Do not allow delete if any other record has a reference to this record
        Dim description As String = ClassNameAsWords
        If Len(result.ErrorMessage) > 0 Then Return result
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Else
            If Len(result.WarningMessage) > 0 Then Return result
        End If
        result.Result = IMethodResult.MethodResultStatus.Successful
        Return result
    End Function

    ''' <summary>
    ''' Deletes a set of IDs through the base, passing a fresh instance built from mSysArgs alone,
    ''' without this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PortalInventoryFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' No condition is added beyond the default deleted-date parameter from the FilterArguments
    ''' constructor.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are handled here; this is the step in DeleteRecord's sequence where related
    ''' rows would be removed.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, _
        ByVal ignoreWarnings As Boolean) As IMethodResult

        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Portal Inventory Format", ex)
        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete set, the filter's parameters are cleared, which drops those the
    ''' constructor set up.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        With filterArgs
            If EnforceDelete Then
                filterArgs.ClearFilterParameters()
            End If
        End With
        Return filterArgs
    End Function

    ''' <summary>
    ''' Restores a soft-deleted record on a separate instance by clearing its DeletedDate and
    ''' saving, then passes a time one minute before the old deleted date to ReActivateChildRecords;
    ''' a record deleted at 10:30 gives 10:29. Failures to open or save throw ApplicationException
    ''' with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub 'Hard Deletes only so can NOT reactivate.
        Dim dummyObject As New PortalInventoryFormat(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = dummyObject.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)

        Dim newDeletedDate As DateTime = dummyObject.DeletedDate.AddMinutes(-1) '1 minute prior to date to delete
        ' Setting EmptyDateValue through the property also sets RecordIsDeleted to False on the
        ' helper instance.
        dummyObject.DeletedDate = Constants.EmptyDateValue
        result = dummyObject.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(result.ErrorMessage)
        ReActivateChildRecords(value, newDeletedDate)

    End Sub

    ''' <summary>
    ''' No child records exist for this type, so nothing is reactivated.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub
#End Region

    ''' <summary>
    ''' Returns the rows matching a new FilterArguments, which carries its default deleted-date
    ''' parameter, as objects.
    ''' </summary>
    Public Function PortalInventoryFormats() As IQueryable(Of PortalInventoryFormat)
        Return PortalInventoryFormats(New FilterArguments)
    End Function
    Private Function PortalInventoryFormats(ByVal filterArgs As IFilterArguments) As IQueryable(Of PortalInventoryFormat)
        Dim PortalInventoryFormatList As New List(Of PortalInventoryFormat)

        Const SQL_DEFAULT_SELECT As String = "SELECT  " & FieldNames.PortalInventoryFormatId & _
            ", " & FieldNames.PortalInventoryFormatDescription & _
            ", " & FieldNames.DeletedDate & _
            ", " & FieldNames.CreatedDateTime & _
            ", " & FieldNames.ConcurTimeStamp & _
            " FROM [dbo].[PortalInventoryFormat]"

        Dim datTable As DataTable
        Dim sqlOrderBy As String = String.Empty
        Dim dum As PortalInventoryFormat
        ' The order-by is empty, so rows come back in whatever order the database returns them.
        Using myDbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL_DEFAULT_SELECT, sqlOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            ' Each row gets its own instance sharing this object's arguments and transaction, so
            ' the objects can be saved independently.
            dum = New PortalInventoryFormat(mSysArgs, mDbTransaction)
            dum.OpenRecordByDataRow(row)
            PortalInventoryFormatList.Add(dum)
        Next
        ' The list is built before AsQueryable, so further LINQ runs in memory rather than as SQL.
        Return PortalInventoryFormatList.ToArray.AsQueryable
    End Function


    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Remote client types get the table from the provider. Locally only an empty
    ''' OptionalStringArgument is accepted and anything else throws SystemException; the result has
    ''' the ID and a renamed description column, ordered by description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataServer, ISystemArguments.ClientTypeIndex.RemoteDataServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        'SERVER METHOD CALL - DO NOT CHANGE ANYTHING ABOVE THIS LINE
        Const LIST_SQL As String = "SELECT PortalInventoryFormatId, " & _
            "PortalInventoryFormatDescription As [Portal Inventory Format Description] " & _
            "FROM [dbo].[PortalInventoryFormat]"
        Const LIST_SQL_ORDER_BY As String = " ORDER BY PortalInventoryFormatDescription"
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case Is = ""
                sqlSelect = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                sqlGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim datTable As DataTable
        ' WHERE text is built from the filter's parameters and passed in with the select, the
        ' order-by and an empty group-by.
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Combo list of the ID and description aliased as [ID] and [Description], sorted ascending by
    ''' description, with the same OptionalStringArgument rule as ListAsDataTable; this method has
    ''' no client-type check of its own.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String
        Dim orderBySql As String
        Dim groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case Is = ""
                groupBySql = ""
                orderBySql = ""
                selectSql = "SELECT  [dbo].[PortalInventoryFormat].PortalInventoryFormatId As [ID], " & _
                        "[dbo].[PortalInventoryFormat].PortalInventoryFormatDescription AS [Description] FROM [dbo].[PortalInventoryFormat]"
                orderBySql = " ORDER BY " & _
                         "[dbo].[PortalInventoryFormat].PortalInventoryFormatDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Tests whether the row's description is unique among datTable's rows, mapping the column name
    ''' through GetMappedFieldNames first.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fields() As String = {DISPLAY_FIELDNAME} 'Change accordingly if unique record depends on more than 1 column
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    ''' <summary>
    ''' Passes an empty order-by, so no sort is applied.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' Returns a generic list with ID and Description
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced so the OptionalStringArgument check below has an object to
        ' read; the replacement carries the default deleted-date parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim selectSql As String
        Dim groupbySql As String
        Select Case filterArgs.OptionalStringArgument
            Case Is = ""
                ' Unlike the combo and list tables, this select also returns DeletedDate and the
                ' timestamp.
                selectSql = "SELECT [dbo].[PortalInventoryFormat].PortalInventoryFormatId AS [ID], " & _
                        "[dbo].[PortalInventoryFormat].PortalInventoryFormatDescription AS [Description], " & _
                        "[dbo].[PortalInventoryFormat].DeletedDate AS [Deleted Date], " & _
                        "[dbo].[PortalInventoryFormat].ConcurTimeStamp AS [Concur Time Stamp] " & _
                        "FROM [dbo].[PortalInventoryFormat] "
                groupbySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupbySql)
    End Function

    ''' <summary>
    ''' No named fetches exist locally, so any fetchName throws SystemException unless the provider
    ''' handled the call.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataServer, ISystemArguments.ClientTypeIndex.RemoteDataServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        'SERVER METHOD CALL - DO NOT CHANGE ANYTHING ABOVE THIS LINE

        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Remote types delegate to the provider; locally every methodName fails, setting errmsg and
    ''' returning False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataServer, ISystemArguments.ClientTypeIndex.RemoteDataServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        'SERVER METHOD CALL - DO NOT CHANGE ANYTHING ABOVE THIS LINE

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same pattern as the string overload: every local fetchName fails with an error message and
    ''' False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.DataServer, ISystemArguments.ClientTypeIndex.RemoteDataServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        'SERVER METHOD CALL - DO NOT CHANGE ANYTHING ABOVE THIS LINE

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, unlike PortalInventoryFormats, which passes a new
    ''' FilterArguments with its default deleted-date parameter; Data.CreateCommand decides what a
    ''' Nothing filter means.
    ''' </summary>
    Public Function ListAsPortalInventoryFormats() As List(Of PortalInventoryFormat)
        Return ListAsPortalInventoryFormats(Nothing)
    End Function

    ''' <summary>
    ''' The same loader as PortalInventoryFormats, returning a List instead of a queryable.
    ''' </summary>
    Private Function ListAsPortalInventoryFormats(ByVal filterArgs As IFilterArguments) As List(Of PortalInventoryFormat)
        Dim PortalInventoryFormatList As New List(Of PortalInventoryFormat)

        Const SQL_DEFAULT_SELECT As String = "SELECT  " & FieldNames.PortalInventoryFormatId & _
            ", " & FieldNames.PortalInventoryFormatDescription & _
            ", " & FieldNames.DeletedDate & _
            ", " & FieldNames.CreatedDateTime & _
            ", " & FieldNames.ConcurTimeStamp & _
            " FROM [dbo].[PortalInventoryFormat]"

        Dim datTable As DataTable
        Dim sqlOrderBy As String = String.Empty
        Dim dum As PortalInventoryFormat
        Using myDbCommand As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL_DEFAULT_SELECT, sqlOrderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In datTable.Rows
            dum = New PortalInventoryFormat(mSysArgs, mDbTransaction)
            dum.OpenRecordByDataRow(row)
            PortalInventoryFormatList.Add(dum)
        Next
        Return PortalInventoryFormatList
    End Function

    ''' <summary>
    ''' Each ByDeletedDate helper builds a filter with DeletedDate &gt;= value on top of the
    ''' constructor's default deleted-date parameter and passes it to the matching general method.
    ''' </summary>
    Public Function PortalInventoryFormatsByDeletedDate(ByVal value As Date) As IQueryable(Of PortalInventoryFormat)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PortalInventoryFormats(filterArgs)
    End Function

    ''' <summary>
    ''' Goes through ListAsDataTable, so that method's client-type delegation and its
    ''' OptionalStringArgument rule still apply.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPortalInventoryFormatsByDeletedDate(ByVal value As Date) As List(Of PortalInventoryFormat)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPortalInventoryFormats(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts through the base RecordCount with the same DeletedDate &gt;= condition.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#Region "Filter Arguments Object"

    ''' <summary>
    ''' Typed filter over this table's columns. Each property stores a condition keyed by table and
    ''' column, with the operator passed as the optional index; for example Id("&lt;&gt;") = 5 adds
    ''' an ID not equal to 5 condition.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every new filter starts with the default deleted-date parameter, so queries built from
        ''' it include that condition unless it is cleared.
        ''' </summary>
        Public Sub New()
            'Change next line (if DeletedDate is used) if deleteddate is NOT the original deleted date field
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' The getter falls back to an empty string when no description condition is stored; the
        ''' operator argument matters only when setting.
        ''' </summary>
        Public Property PortalInventoryFormatDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, PortalInventoryFormat.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, PortalInventoryFormat.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date.MinValue is returned when no DeletedDate condition is set.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from and to range on DeletedDate in one call.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary condition used by IsTimeStampCurrent to match the exact row version.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value() As Byte)
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' 0 is the fallback when no ID condition exists, the same value an unsaved record carries.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PortalInventoryFormatId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PortalInventoryFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class
#End Region
#Region "Constants"
    ''' <summary>
    ''' Description column name used as the display, find and filter column and as a DataTable
    ''' column name, so it must equal FieldNames.PortalInventoryFormatDescription.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PortalInventoryFormatDescription"
    Public Const ClassNameToText As String = "Portal Inventory Format"
    ''' <summary>
    ''' Schema-qualified table name; filters use it as the table key for every condition.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PortalInventoryFormat]"
#End Region
#Region "Private Members"

    ''' <summary>
    ''' If you have testing code that forces a save where you know the record is not unique in say a decription when it should be then
    ''' if you set this to true for the duration of the test code, that test will bypass the enforcement of uniquesness in the DB.
    ''' This allows you to create problem data for testing scenarios without deleting the enforcement of uniquesness.
    ''' VERY USEFUL FOR:
    ''' 1. Migration code.
    ''' 2. Testing purposely using setting duplicas to fix scenarios and test for errors.
    ''' </summary>
    ''' <remarks></remarks>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Message added by ValidateRecordUsingDatabase when the timestamp check fails.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    'Select and OrderBy for FETCHLIST if used.
    'Clear sql statement if no groupby is defined
    Private Const LIST_SQL As String = "SELECT PortalInventoryFormatId, " & _
        "PortalInventoryFormatDescription As [Portal Inventory Format Description] " & _
        "FROM [dbo].[PortalInventoryFormat]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PortalInventoryFormatDescription"
#End Region
End Class
