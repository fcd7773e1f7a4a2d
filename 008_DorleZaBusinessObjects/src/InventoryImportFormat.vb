Imports System.Text
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common

<DataContract()>
Public Class InventoryImportFormat
    Inherits BaseBusinessClass

#Region " Constants..."
    ''' <summary>
    ''' Must equal FieldNames.InventoryImportFormatDescription; the Description property and
    ''' DisplayMember both use this name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "InventoryImportFormatDescription"
    Public Const ClassNameToText As String = "Inventory Import Format"
#End Region

#Region " Variables..."
    Public Const TABLE_NAME As String = "[dbo].[InventoryImportFormat]"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Reported by ValidateRecordUsingDatabase when the stored timestamp no longer matches the one
    ''' loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region " SQL Methods..."
    Private Const LIST_SQL As String = "SELECT InventoryImportFormatId, InventoryImportFormatCode As [Inventory Import Format Code], InventoryImportFormatDescription As [Inventory Import Format Description] FROM [dbo].[InventoryImportFormat]" 'No SQL whereClause (select & from ONLY for LIST)
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InventoryImportFormatDescription"
#End Region

#Region " Filter Helpers..."
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property to its column for filter expressions. Any property not listed throws
    ''' NotSupportedException, so a new column needs a case here as well as an entry in FieldNames.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim propertyName As String = m.Name
        Select Case propertyName
            Case "ID"
                Return FieldNames.InventoryImportFormatId
            Case "InventoryImportFormatCode"
                Return FieldNames.InventoryImportFormatCode
            Case "InventoryImportFormatDescription"
                Return FieldNames.InventoryImportFormatDescription
            Case "RequiresMapping"
                Return FieldNames.RequiresMapping
            Case "FileImportPath"
                Return FieldNames.FileImportPath
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region " Custom Classes..."
    Public Class FieldNames
        '<<NOTE: Requires Manual Updates after any changes to Table Fields>>
        Public Const Id As String = "InventoryImportFormatId"
        Public Const InventoryImportFormatId As String = "InventoryImportFormatId"
        Public Const InventoryImportFormatCode As String = "InventoryImportFormatCode"
        Public Const InventoryImportFormatDescription As String = "InventoryImportFormatDescription"
        Public Const RequiresMapping As String = "RequiresMapping"
        Public Const FileImportPath As String = "FileImportPath"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  InventoryImportFormatId, InventoryImportFormatCode, InventoryImportFormatDescription, RequiresMapping, FileImportPath, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InventoryImportFormat]" 'Defined as viewSQL1 + viewSQL2 (select + from).

        ''' <summary>
        ''' Same order as OpenRecordSelect; InitDataRow and GetFieldNames use exactly these columns.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {InventoryImportFormatId, InventoryImportFormatCode, InventoryImportFormatDescription, RequiresMapping, FileImportPath, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Members take the implicit values 0 to 3 in declaration order, so inserting or reordering
    ''' members shifts every value after that point.
    ''' </summary>
    Public Enum InventoryImportFormatIndex
        Undefined
        BurrotronicsImport
        IntritecImport
        AvoPlusLoadout
    End Enum

    <System.Reflection.DefaultMember("Id")>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " Table Fields..."
        ''' <summary>
        ''' An unset filter reads as its default: 0 for Id, "" for strings, False for
        ''' RequiresMapping, Nothing for dates and the timestamp.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property InventoryImportFormatCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.InventoryImportFormatCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.InventoryImportFormatCode, DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Property InventoryImportFormatDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.InventoryImportFormatDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.InventoryImportFormatDescription, DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Property RequiresMapping(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.RequiresMapping, False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.RequiresMapping, DbType.Boolean, Value, arithOperator)
            End Set
        End Property
        Public Property FileImportPath(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, FieldNames.FileImportPath, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.FileImportPath, DbType.String, Value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Every new instance starts with the base class's default DeletedDate parameter already
        ''' added, before any filter the caller sets.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class
#End Region

#Region " Constructors etc"
    ''' <summary>
    ''' Default constructor (used by Activator.CreateInstance)
    ''' </summary>
    ''' <remarks>Only used in Layouts</remarks>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Standard constructor 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Standard constructor (Used for multiple DB Operations within a DB Transaction)
    ''' </summary>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Standard constructor (Used for multiple DB Operations within a DB Transaction)
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        'Other Class settings
        ClassNameAsWords = ClassNameToText
        ' Marks this class as using DeletedDate; the DeletedDate setter and RecordData keep
        ' RecordIsDeleted in step with that column.
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' If there is no row yet, NewData creates one so the incoming values have somewhere to
            ' land.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID 'Set this so that RecordExists works correctly.
            ' A row arriving with ID 0 is treated as new, so the next save inserts it.
            mbIsNew = (CInt(mDataRow(FieldNames.InventoryImportFormatId)) = 0)
            ' RecordIsDeleted is derived from the incoming DeletedDate, so the flag matches the
            ' data just loaded.
            RecordIsDeleted = (Not (DeletedDate = Constants.EmptyDateValue))
        End Set
    End Property

    ''' <summary>
    ''' Set up the System Table Columns 
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        ' Column names, types and order follow FieldNames.ToArray and OpenRecordSelect. The
        ' defaults keep new rows free of DBNull apart from CreatedDateTime and ConcurTimeStamp.
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn

            'Synch codes with FieldNames class. 
            col = New DataColumn(FieldNames.InventoryImportFormatId, GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(FieldNames.InventoryImportFormatCode, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.InventoryImportFormatDescription, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.RequiresMapping, GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)

            col = New DataColumn(FieldNames.FileImportPath, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            ' No DefaultValue is set, so rows created outside AddNew keep DBNull here until the
            ' database supplies a value.
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(col)

            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            ' A Nothing default is stored by DataColumn as DBNull, so a new row has no timestamp
            ' until a save returns one; the getter returns Nothing for it.
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub
#End Region

#Region " Properties etc..."
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Returns the code through UniqueDescription, so list and debug text show the code rather
        ' than the description.
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(InventoryImportFormatCode)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return FieldNames.InventoryImportFormatCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.InventoryImportFormatId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.InventoryImportFormatId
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
            'Result:    Zero Records (no new record saved) >> Returns False 
            '           One Record (No change to this record by another User) >> Returns False 
            '           When >1 Records Exist >> Returns True = This record has been updated by another user.
            Return MyBase.ObjectHasBeenUpdated

        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            'Return if the field has no value = ZERO (0)
            If IsDBNull(mDataRow(FieldNames.InventoryImportFormatId)) Then
                ' A DBNull key reads as 0, so CInt(ID) gives 0 rather than throwing for a row
                ' without a key.
                Return 0
            Else
                Return mDataRow(FieldNames.InventoryImportFormatId)
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter turns back into 0.
            If (value Is Nothing) OrElse (IsDBNull(value)) Then
                mDataRow(FieldNames.InventoryImportFormatId) = DBNull.Value
            Else
                mDataRow(FieldNames.InventoryImportFormatId) = value
            End If
        End Set
    End Property

    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.InventoryImportFormatCode)>
    <StringLength(10)>
    <[Required](ErrorMessage:="Code is required")>
    Public Property InventoryImportFormatCode As String
        Get
            Return mDataRow(FieldNames.InventoryImportFormatCode)
        End Get
        Set(ByVal Value As String)
            ' Trim also turns Nothing into "", so ValidateRecord sees an empty code rather than
            ' Nothing. Leading and trailing spaces never reach the uniqueness check.
            mDataRow(FieldNames.InventoryImportFormatCode) = Trim(Value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.InventoryImportFormatDescription)>
    <StringLength(50)>
    <[Required](ErrorMessage:="Description is required")>
    Public Property InventoryImportFormatDescription As String
        Get
            ' The column is accessed through DISPLAY_FIELDNAME, which must stay equal to
            ' FieldNames.InventoryImportFormatDescription.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the code; a description of spaces only becomes "" and fails
            ' ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Requires Mapping")>
    <RadPropertyKey(TABLE_NAME, FieldNames.RequiresMapping)>
    <UIHint("CheckBox")>
    Public Property RequiresMapping As Boolean
        Get
            Return mDataRow(FieldNames.RequiresMapping)
        End Get
        Set(ByVal Value As Boolean)
            mDataRow(FieldNames.RequiresMapping) = Value
        End Set
    End Property

    <DisplayName("File Import Path")>
    <RadPropertyKey(TABLE_NAME, FieldNames.FileImportPath)>
    <StringLength(100)>
    <[Required](ErrorMessage:="File Import Path is required")>
    Public Property FileImportPath As String
        Get
            Return mDataRow(FieldNames.FileImportPath)
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the code; a path of spaces only becomes "" and fails ValidateRecord.
            mDataRow(FieldNames.FileImportPath) = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            ' A Date left at Nothing (Date.MinValue) is stored as EmptyDateValue instead.
            If Value = Nothing Then
                'Enabling of the Control Binding to this value must be handled in the Screen code.  
                Value = Constants.EmptyDateValue
            End If
            ' The flag is set on every assignment, so RecordIsDeleted always matches the stored
            ' DeletedDate.
            RecordIsDeleted = (Not (Value = Constants.EmptyDateValue)) 'Update record status property implicitly.
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                ' This column has no default, so a row not filled by AddNew or the database holds
                ' DBNull; that reads as Nothing (Date.MinValue).
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ''' <summary>
    ''' Read property returns a list of the ImportProductMapping objects for this Inventory Import Format.
    ''' </summary>
    ''' <value></value>
    Public ReadOnly Property ImportProductMappings() As List(Of ImportProductMapping)
        Get
            Dim pc As New ImportProductMapping(mSysArgs, mDbTransaction)
            ' Runs a new query on every read, inside this object's transaction and keyed by
            ' CInt(ID), so an unsaved record asks for ID 0.
            Return pc.ListAsImportProductMappingsByInventoryImportFormatId(CInt(ID), CreatedDateTime)
        End Get
    End Property
#End Region

#Region " CRUD (Create, Retrieve, Update & Delete) Methods..."
    ''' <summary>
    ''' Creates a new data row and sets the Initialise fields (.ie. ID = New Value)
    ''' </summary>
    ''' <remarks>Must create a new record first in case user tries to change any values using the <see cref="RecordData">Record Data</see> properties.</remarks>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        ' Also reset here so a previously deleted record's flag does not carry over to the new
        ' row.
        RecordIsDeleted = False 'Important only when "Me.UsesDeletedDate = True" to ensure that a user does not continue and Delete NEW record instead of saving it.
        ' The new row takes the column defaults, so ID stays 0 until the insert returns a key.
        mDataRow = CreateDataRow()
        ' CreatedDateTime is not in the INSERT column list, so SaveRecord never writes this local
        ' value; it only fills the column until the record is reloaded.
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Keeps every field of the current row but clears the key and marks the record new, so the
        ' next save inserts a copy. The code must be changed first, or the uniqueness check finds
        ' the original and rejects the save.
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.InventoryImportFormatId) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' A quick method to determine if a record exists for the supplied Unique ID (Pk)
    ''' </summary>
    ''' <param name="value">The Unique ID value to test</param>
    ''' <returns>TRUE when value Exists, otherwise FALSE</returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function RecordExists(value As Object) As Boolean
        ' DBNull means there is no record to find. Nothing converts to 0 through CInt.
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim sourceRow As DataRow

        Dim pc As New InventoryImportFormat(mSysArgs, mDbTransaction)
        ' The source row comes from a fresh instance's table, so it carries that table's column
        ' defaults.
        sourceRow = pc.mDataTable.NewRow

        Me.InitDataRow(dataRow, sourceRow, FieldNames.ToArray)
    End Sub


    ''' <summary>
    ''' Method to retrieve InventoryImportFormat Id using the Unique Code 
    ''' </summary>
    ''' <returns>
    ''' - InventoryImportFormat Id 
    ''' </returns>
    ''' <remarks></remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Find and set mDataRow = row for ID, If Not Exists = mDataRow Unchanged 
    ''' </summary>
    ''' <param name="value">ID value</param>
    ''' <remarks>Sets the ORIGINAL ID value used for Updates and retrieves</remarks>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' CInt(Nothing) is also 0, so a missing value fails here without querying; a non-numeric
        ' value throws InvalidCastException.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Find and set mDataRow = row for matching filterArgs, If Not Exists = mDataRow Unchanged 
    ''' </summary>
    ''' <param name="InventoryImportFormatCode">InventoryImportFormatCode value.</param>
    ''' <remarks>Sets the ORIGINAL ID value used for Updates and retrieves</remarks>
    Public Function OpenRecordByInventoryImportFormatCode(ByVal inventoryImportFormatCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Codes are stored trimmed, so a value passed here with surrounding spaces finds no
            ' record.
            .ClearFilterParameters()
            .InventoryImportFormatCode("=") = inventoryImportFormatCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForInventoryImportFormatCode(ByVal inventoryImportFormatCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Same exact-match rule as OpenRecordByInventoryImportFormatCode: codes are stored
            ' trimmed.
            .InventoryImportFormatCode("=") = inventoryImportFormatCode
        End With

        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        'New record is broadcast with AddAction, an update with ChangeAction.
        Dim iaction As IObjectEvents.zalbeRexAction
        Dim mResult As IMethodResult = New MethodResult()

        If mbIsNew Then
            iaction = IObjectEvents.zalbeRexAction.AddAction
        Else
            iaction = IObjectEvents.zalbeRexAction.ChangeAction
        End If
        Select Case mSysArgs.ClientType
            ' Remote clients hand the whole save to the app server's DalvaVanProvider. No local
            ' validation, concurrency check or audit runs in this branch, and the broadcast
            ' happens only after the provider reports success.
            Case ISystemArguments.ClientTypeIndex.Client_AppServer_WCF, ISystemArguments.ClientTypeIndex.Client_AppServer_REMOTING
                Dim result As New MethodResult
                'Use the class name to enable overriding of the table name, which could be a view
                'for validation/authorisation purposes.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    'called by the interface
                    If broadCastEvents Then
                        Broadcast(iaction, ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return result
            Case Else

                Me.ReOpenRequired = False

                'Validate Record
                Dim valResults As List(Of IValidateRecordResult) = Me.ValidateRecord()  'Base level validation
                ' Database checks run before the HasChanges shortcut below. A duplicate code or a
                ' stale timestamp is therefore reported even when nothing was edited.
                Me.ValidateRecordUsingDatabase(valResults)  'Database level validation. 
                If valResults.Count > 0 Then
                    Return New MethodResult(valResults)
                End If

                'If there are no changes = Return a new MethodResult(Success)
                If (Not HasChanges) Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try

                    'Get command and perform execute command
                    Dim cmd As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE's WHERE clause also matches ConcurTimeStamp, so zero affected
                    ' rows means the row was deleted or saved again since this instance loaded it.
                    ' ReOpenRequired tells the caller to reload before trying again, and nothing
                    ' in memory is changed.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        'Database values for this record have been CHANGED by another user.
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    If mbIsNew Then
                        ' Until this line a new row still holds ID 0; the key comes from the
                        ' ReturnId output of the insert batch.
                        mDataRow(FieldNames.InventoryImportFormatId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    End If

                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    End If

                    Me.SaveRecordAudit(iaction)

                    'Now Accept ALL Changes
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(iaction, ID) 'ID is the new ID value if an Insert operation.
                    End If
                    ' OldId = ID together with mbIsNew = False makes the next SaveRecord an UPDATE
                    ' of this row, checked against the timestamp just returned.
                    OldId = ID
                    mbIsNew = False
                    mResult.Result = IMethodResult.MethodResultStatus.Success

                    'Ensures this record will now be UPDATED for any subsequent save.
                Catch ex As Exception
                    mResult = New MethodResult("Error Saving Inventory Import Format", ex)
                End Try

                Return mResult
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client_AppServer_REMOTING, ISystemArguments.ClientTypeIndex.Client_AppServer_WCF
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return result
            Case Else
                Dim parentIdValue As Integer = CInt(parentId)

                Dim filterArgs As New FilterArguments
                With filterArgs
                    For ctr As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(ctr))
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            Me.AddNew()
                            'Set field(s) value here.

                            Dim sr As IMethodResult = SaveRecord(False)
                            If sr.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return sr
                            End If
                        End If
                    Next

                    For ctr As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CInt(unCheckedValues(ctr))
                        .ClearFilterParameters()
                        .Id("=") = unCheckedId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is left True on this instance after the loop, so later
                            ' calls to DeleteRecord skip the already-deleted shortcut.
                            MyBase.EnforceDelete = True
                            Dim dr As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If dr.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return dr
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        ''>>>> The development team should enhance this method to customise the record updating process.
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO [dbo].[InventoryImportFormat](")
        sb.Append(FieldNames.InventoryImportFormatCode)
        sb.Append(", " & FieldNames.InventoryImportFormatDescription)
        sb.Append(", " & FieldNames.RequiresMapping)
        sb.Append(", " & FieldNames.FileImportPath)
        sb.Append(", " & FieldNames.DeletedDate)
        '<<<<END Add Fields to be saved here <<<<
        sb.Append(") VALUES(")
        sb.Append(" @" & FieldNames.InventoryImportFormatCode)
        sb.Append(", @" & FieldNames.InventoryImportFormatDescription)
        sb.Append(", @" & FieldNames.RequiresMapping)
        sb.Append(", @" & FieldNames.FileImportPath)
        sb.Append(", @" & FieldNames.DeletedDate)
        '<<<<END Add Fields to be saved here <<<<
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.InventoryImportFormatId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        'May require a custom override for the record version of the Update DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [dbo].[InventoryImportFormat] SET ")
        sb.Append(Me.SaveRecordUpdateSQLGet)
        ' @WhereId is bound to OldId, not ID, so the row updated is the one that was loaded or
        ' last saved. The trailing SELECT hands back the fresh ConcurTimeStamp for the next save.
        sb.Append(" WHERE " & FieldNames.InventoryImportFormatId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE " & FieldNames.InventoryImportFormatId & "=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.InventoryImportFormatCode, DbType.String, InventoryImportFormatCode)
        myDb.AddInParameter(myDbCommand, FieldNames.InventoryImportFormatDescription, DbType.String, InventoryImportFormatDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.RequiresMapping, DbType.Boolean, RequiresMapping)
        myDb.AddInParameter(myDbCommand, FieldNames.FileImportPath, DbType.String, FileImportPath)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        'Add parameter for the concurrency time stamp and the return value to get the last insert value
        Dim pR As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            pR.Direction = ParameterDirection.Output
        Else
            pR.Direction = ParameterDirection.InputOutput
            pR.Value = ConcurTimeStamp
        End If
        ' ReturnId is an output on both paths; the update batch sets it to @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks required fields only; the StringLength limits on the properties are not checked here.
    ''' The setters trim values, so text of spaces only counts as missing.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim Errors As New List(Of IValidateRecordResult)

        'Validate the current row using the Base field validators.
        If String.IsNullOrEmpty(Me.InventoryImportFormatCode) Then
            Errors.Add(New ValidateRecordResult(FieldNames.InventoryImportFormatCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.InventoryImportFormatDescription) Then
            Errors.Add(New ValidateRecordResult(FieldNames.InventoryImportFormatDescription, "Description must be specified."))
        End If
        If String.IsNullOrEmpty(Me.FileImportPath) Then
            Errors.Add(New ValidateRecordResult(FieldNames.FileImportPath, "File Import Path must be specified."))
        End If

        Return Errors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .InventoryImportFormatCode("=") = Me.InventoryImportFormatCode
            ' Excluding this record's own ID lets an existing record keep its code. A new record
            ' has ID 0, so every row with the code counts. Example: saving ID 5 with code "AB"
            ' fails only when a row with another ID already has "AB".
            .Id("<>") = CInt(ID)
            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.InventoryImportFormatCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        'This should always be executed as the last check before Saving the record.
        'Checks that another user has not changed the database record used by this instance.
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub


    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Checks the key the record was loaded under (OldId) together with the timestamp
            ' loaded with it.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Only a boxed Integer zero matches this test. value must not be Nothing, because Equals
        ' is called on it.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " record where InventoryImportFormatId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client_AppServer_REMOTING, ISystemArguments.ClientTypeIndex.Client_AppServer_WCF
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteAction, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return result
            Case Else
                'Essential Methods: 1)Db delete, 2)Audit Archive, 3)Broadcast event

                Try
                    Dim result As IMethodResult

                    'Open the record with given ID
                    result = OpenRecord(value)

                    'Check if the record with the given ID was present, it was if the result code is Success 
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    If DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    ' ignoreWarnings is passed as True here, so only errors such as assigned
                    ' mappings stop the delete. The caller's ignoreWarnings value goes on to
                    ' DeleteChildren only.
                    result = Me.DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        'Result is used here to display Errors
                        Return result
                    End If

                    ' DeleteChildren removes nothing and always returns Success. Mappings are not
                    ' deleted with the format; instead they block the delete in DeleteRecordOK.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)

                        ' Runs only after the open, the delete checks and DeleteChildren have all
                        ' succeeded. A database error raised here is handled by the Catch below.
                        Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    'Broadcast an event that the Inventory Import Format is Deleted 
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then
                        ' The broadcast uses value, since ID holds whatever OpenRecord loaded.
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteAction, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' SqlExceptions with this error number are reported through CoreApplication's
                    ' foreign-key message. Every other exception gets the generic text with
                    ' ex.Message appended.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Inventory Import Format' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Manually Validate if the DeleteRecord is OK to proceed by allowing other Libraries or App Functions to validate against other foreign factors. 
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client_AppServer_REMOTING, ISystemArguments.ClientTypeIndex.Client_AppServer_WCF
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                'Return Result.Success = There is no problem / or Ignore a Warning result.
                'Otherwise Return Result.Failed = Validation rules failed and that prevents DeleteRecord.
                Dim ClassName As String = ClassNameAsWords

                'Test if the record can be deleted by searching for the itemID in other tables linked to the key PK.
                Dim intCount As Integer

                '============== Standard Child Record Checking start ======================
                Dim importProductMappingRecord As New ImportProductMapping(mSysArgs, mDbTransaction)
                ' Mappings are counted as of Date.Now. Any count above zero is an error, not a
                ' warning, so ignoreWarnings cannot override it. Example: with 3 mappings the
                ' message reads "Inventory Import Format is currently assigned to 3 … record(s),
                ' cannot delete".
                intCount = importProductMappingRecord.RecordCountByInventoryImportFormatId(CInt(value), Date.Now)
                If intCount > 0 Then
                    result.ErrorMessage &= ClassName & " is currently assigned to " & intCount & " " & importProductMappingRecord.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If
                '==============  Standard Child Record Checking end ======================

                If Len(result.ErrorMessage) > 0 Then
                    'If there are validation errors return immediately
                    Return result
                ElseIf ignoreWarnings Then
                    'Warnings are ignored so return success (ErrorMessage may be present)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    'Otherwise return result to give warning message
                    Return result
                Else
                    'If all checks are passed, delete can proceed
                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New InventoryImportFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        ' A fresh FilterArguments is passed with its default DeletedDate parameter. Events are not
        ' broadcast and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Warning the default method only returns SUCCESS, unless overridden.
    ''' </summary>
    ''' <param name="value">The Unique PkID value (Integer) for the record being deleted..</param>
    ''' <returns></returns>
    ''' <remarks>Note: The default delete methods only execute against the base table so this must handle child tables. </remarks>
    Protected Overrides Function DeleteChildren(value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Inventory Import Format", ex)
        End Try
    End Function

    ''' <summary>
    ''' With EnforceDelete the filter set is cleared; otherwise the default DeletedDate parameter
    ''' stays in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        'Simply ADD the required filters that prevent certain records to be deleted.
        'WHEN records cannot be deleted the FK constraint error message should guide the user to remove the relationships to be able to DELETE the child record.

        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Virtual function to perform ReActivate on child class if one exists.
    ''' </summary>
    ''' <remarks>Overrides must call MyBase even when overridden.</remarks>
    Public Overrides Sub ReActivateRecord(value As Object)

        'Check for the setup of the DeletedDate field
        If FieldNames.DeletedDate.Length = 0 Then
            Return
        End If

        'Check if the record exists that is requested to be activated.
        Dim pc As New InventoryImportFormat(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = pc.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            ' OpenRecord rejects ID 0, so reactivating without a key throws here.
            Throw New ApplicationException(result.ErrorMessage)
        End If

        'Now reset DeletedDate when record can be activated.
        Dim originalDeletedDateAndTime As Date = pc.DeletedDate.AddMinutes(-1)
        pc.DeletedDate = Constants.EmptyDateValue
        result = pc.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' Children are reactivated only after the parent record has saved successfully.
        ReActivateChildRecords(value, originalDeletedDateAndTime)
    End Sub

    ''' <summary>
    ''' Virtual function to perform ReActivate on any child records
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateChildRecords(value As Object, ByVal originalDeletedDate As DateTime)

        ' Mappings are listed within this object's transaction, so they are reactivated alongside
        ' the parent's save.
        Dim rcd As New ImportProductMapping(mSysArgs, mDbTransaction)
        Dim rcdList As List(Of ImportProductMapping) = rcd.ListAsImportProductMappingsByInventoryImportFormatId(CInt(value), originalDeletedDate)
        For Each rcdObj As ImportProductMapping In rcdList
            ' Each mapping reactivates itself by its own ID; an exception stops the loop at that
            ' mapping.
            rcdObj.ReActivateRecord(rcdObj.ID)
        Next


    End Sub
#End Region

#Region " FetchDataSet, List of Business Objects and Fetch List specifically for FetchlistForComboControl  Functions..."
    'These functions inherit the appropriate level of SQL filters depending on the control..() properties.
    ''' <summary>
    ''' Gets a IQueryable List of Inventory Import Formats.
    ''' </summary>
    ''' <returns>A <b>recordset</b> object containing a list of Inventory Import Format Details.</returns>
    ''' <remarks>Usage: <code>Dim query = ??.InventoryImportFormats
    ''' For Each  <i>recordName</i> As InventoryImportFormat In <b>query</b>
    '''     Console.WriteLine(<i>recordName</i>.DESCRIPTION)
    ''' Next <i>recordName</i></code> </remarks>
    Public Function InventoryImportFormats() As IQueryable(Of InventoryImportFormat)
        ' A fresh FilterArguments is used, so only its default DeletedDate parameter applies.
        Return InventoryImportFormats(New FilterArguments)
    End Function
    Private Function InventoryImportFormats(ByVal filterArgs As IFilterArguments) As IQueryable(Of InventoryImportFormat)
        Dim datList As New List(Of InventoryImportFormat)
        Dim datTable As DataTable
        Dim rcd As InventoryImportFormat

        Dim viewSQL As String = FieldNames.OpenRecordSelect
        Dim orderBySql As String = String.Empty
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, viewSQL, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In datTable.Rows
            rcd = New InventoryImportFormat(mSysArgs, mDbTransaction)
            ' Each row becomes its own instance sharing this object's transaction.
            rcd.OpenRecordByDataRow(row)
            datList.Add(rcd)
        Next

        ' The list is copied to an array before AsQueryable. Queries run in memory over the
        ' records already loaded and never return to the database.
        Return datList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim PrimaryFieldname As String
        Dim sql1, orderBySql, where As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client_AppServer_REMOTING, ISystemArguments.ClientTypeIndex.Client_AppServer_WCF
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Only the unqualified list is supported; any other OptionalStringArgument throws
                ' SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql1 = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        PrimaryFieldname = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' LIST_SQL has no WHERE clause, so every filter comes from filterArgs. Rows are
                ' ordered by description.
                where = Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql1, where, orderBySql, PrimaryFieldname)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Gets a list of records for the Combo Control, by default it shows all records starting with the Code.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>The override must be manually adjusted by the developer to return any other list.</remarks>
    Public Overloads Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overloads Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sql1, sql3, orderBySQL As String

        'NOTE: The field name used in the Order By should be the same field selected for the display value. 
        Select Case filterArgs.OptionalStringArgument
            Case "" 'No qualifier
                sql3 = ""
                orderBySQL = ""
                sql1 = "SELECT  " & TABLE_NAME & "." & FieldNames.Id & " As [ID], " &
                TABLE_NAME & "." & FieldNames.InventoryImportFormatCode & " AS [Code] " &
                "FROM " & TABLE_NAME
                ' Ordered by code, matching the [Code] column the combo shows.
                orderBySQL = " ORDER BY " & TABLE_NAME & "." & FieldNames.InventoryImportFormatCode & " ASC" 'Order by on code

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE clause is built from filterArgs, so the default DeletedDate parameter of a
        ' fresh FilterArguments applies to the combo list.
        Dim where As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql1, where, orderBySQL, sql3)
    End Function

    ''' <summary>
    ''' Checks if the record is Unique in the DataTable parent 
    ''' </summary>
    ''' <returns></returns> 
    ''' <remarks>Called by ColumnEdit when FetchListTestUnique = TRUE. 
    ''' Default returns TRUE (Meaning that can be saved) but can be overwritten. 
    ''' Used for testing required before a FetchList Raw Data can be saved to the database
    ''' in a Column wise field</remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fieldNameList() As String = {FieldNames.InventoryImportFormatCode}
        fieldNameList = Me.GetMappedFieldNames(fieldNameList)
        ' Uniqueness within the unsaved table is judged on the code alone, using this instance's
        ' mapped column names.
        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNameList)
    End Function

    ''' <summary>
    ''' Returns a datatable for use as structure for the FetchList.
    ''' </summary>
    ''' <returns>Datatable structure</returns> 
    ''' <remarks></remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As System.Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' Nothing is replaced by a fresh FilterArguments, which carries the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim PrimaryFieldname, sql1, sql3 As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql1 = "SELECT " & TABLE_NAME & "." & FieldNames.InventoryImportFormatId & " AS [ID]" &
                ", " & TABLE_NAME & "." & FieldNames.InventoryImportFormatCode & " AS [Code]" &
                ", " & TABLE_NAME & "." & FieldNames.InventoryImportFormatDescription & " AS [Description]" &
                ", " & TABLE_NAME & "." & FieldNames.RequiresMapping & " AS [Requires Mapping]" &
                ", " & TABLE_NAME & "." & FieldNames.FileImportPath & " AS [File Import Path]" &
                ", " & TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date]" &
                ", " & TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp] " &
                "FROM " & TABLE_NAME & " "
                PrimaryFieldname = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sql3 = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql1, sql3, orderBySql, PrimaryFieldname)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        '1) if the current client is a remote client then it will hand the request to the dataprovider of the appserver 
        '2) if the current app is not a "remote client" then it will process the fetch 

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client_AppServer_REMOTING, ISystemArguments.ClientTypeIndex.Client_AppServer_WCF
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else

                Select Case fetchName
                    ' No fetch names are handled locally, so every call from a local client
                    ' throws.
                    Case Else 'Throw an error for unsupported fetchNames
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client_AppServer_REMOTING, ISystemArguments.ClientTypeIndex.Client_AppServer_WCF

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                Select Case methodName
                    ' No generic operations are handled locally either; this returns False with
                    ' errmsg set instead of throwing.
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client_AppServer_REMOTING, ISystemArguments.ClientTypeIndex.Client_AppServer_WCF

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        ' Same rule as the string overload: returns False with errMsg set.
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Gets a List(Of singular "InventoryImportFormat") of InventoryImportFormats.
    ''' </summary>
    ''' <returns>A list of InventoryImportFormats</returns>
    ''' <remarks>Usage: <code>
    ''' For Each  <i>recordName</i> As InventoryImportFormat In <b>???.List</b>
    '''     Console.WriteLine(<i>recordName</i>.DESCRIPTION)
    ''' Next <i>recordName</i></code></remarks>
    Public Function ListAsInventoryImportFormats() As List(Of InventoryImportFormat)
        Return ListAsInventoryImportFormats(Nothing)
    End Function

    ''' <summary>
    ''' Gets a List of InventoryImportFormats matching the supplied filter arguments.
    ''' </summary>
    ''' <returns>A list of InventoryImportFormats</returns>
    ''' <remarks></remarks>
    Private Function ListAsInventoryImportFormats(ByVal filterArgs As IFilterArguments) As List(Of InventoryImportFormat)
        Dim datList As New List(Of InventoryImportFormat)
        Dim datTable As DataTable
        Dim rcd As InventoryImportFormat

        Dim viewSQL As String = FieldNames.OpenRecordSelect
        Dim orderBySql As String = String.Empty
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, viewSQL, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In datTable.Rows
            rcd = New InventoryImportFormat(mSysArgs, mDbTransaction)
            rcd.OpenRecordByDataRow(row)
            datList.Add(rcd)
        Next

        Return datList
    End Function
#End Region

#Region " Inventory Import Format - Specific FilterArgs of: DeletedDate..."
    'NOTE: In the Filterargs (class) All specific field filters share the same WhereClause SQL.
    Public Function InventoryImportFormatsByDeletedDate(ByVal value As Date) As IQueryable(Of InventoryImportFormat)
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Matches rows whose DeletedDate is on or after value; all five ByDeletedDate methods
            ' use this same filter. Example: value = start of today selects rows with a
            ' DeletedDate from today onwards.
            .DeletedDate(">=") = value
        End With

        Return InventoryImportFormats(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsInventoryImportFormatsByDeletedDate(ByVal value As Date) As List(Of InventoryImportFormat)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsInventoryImportFormats(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return RecordCount(filterArgs)
    End Function
#End Region

End Class
