' Maps one row of the [dbo].[LocationRoomRowCodePosition] table, a description tied to a
' LocationRoomOrientationID, onto a DataRow held by the base business class, and reads, saves,
' soft-deletes and lists those rows. Nearly every public data operation first checks
' mSysArgs.ClientType. Online and Offline clients hand the object to DalvaVanProvider, while other
' clients build SQL here and run it through the Data helpers inside mDbTransaction. The nested
' FilterArguments class carries column conditions into every query, and FieldNames keeps the
' column names in the same order as the columns built by mDataTableInit. The ID, OldId, mbIsNew
' and ConcurTimeStamp values held on the instance decide whether SaveRecord inserts or updates,
' and which stored row version an update must match.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data


''' <summary>
''' Business object for one position row. The current row lives in mDataRow, and every typed
''' property reads and writes its columns directly, so the instance needs a row (from AddNew,
''' OpenRecord or RecordData) before any property is touched.
''' </summary>
<DataContract()> _
Public Class LocationRoomRowCodePosition
    Inherits BaseBusinessClass

#Region "Class Specific"

    ''' <summary>
    ''' Column name used as the find member, the display member and the UniqueDescription source. It
    ''' is also the property name matched in GetPropertysFieldName and the parameter name given to
    ''' the description in the insert and update commands.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "LocationRoomRowCodePositionDescription"
    Public Const ClassNameToText As String = "Location Room Row Code Position"
    ''' <summary>
    ''' Bracketed, schema-qualified name that FilterArguments uses as the table key for every
    ''' filter, and that the combo SQL puts in front of column names.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[LocationRoomRowCodePosition]"

    ' Related Objects
    Private _locationRoomOrientation As LocationRoomOrientation

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent finds that the stored row no
    ''' longer carries the timestamp held in memory.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Select used by ListAsDataTable for local clients. The description comes back under a spaced
    ''' column alias, and LIST_SQL_ORDER_BY sorts by description; the WHERE text is passed to
    ''' Data.CreateCommand separately.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT LocationRoomRowCodePositionID, LocationRoomRowCodePositionDescription As [Location Room Row Code Position Description] FROM [dbo].[LocationRoomRowCodePosition]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LocationRoomRowCodePositionDescription"

    ''' <summary>
    ''' Locally Define Filter Arguments for Class
    ''' </summary>
    ''' <remarks></remarks>
    <System.Reflection.DefaultMember("Id")>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every new filter set starts with a default DeletedDate parameter registered through
        ''' AddDefaultDeletedDateParameter. Lookups in this class that set their own key call
        ''' ClearFilterParameters right after construction.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' Indexed by an optional SQL comparison operator, so callers write .Id("&lt;&gt;") = 5 to
        ''' filter on LocationRoomRowCodePositionID &lt;&gt; 5. The getter passes 0 to
        ''' GetFilterValue as its fallback, and every property of this class follows the same
        ''' pattern with its own column and DbType.
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "LocationRoomRowCodePositionID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "LocationRoomRowCodePositionID", DbType.[Int32], value, arithOperator)
            End Set
        End Property

        Public Property [LocationRoomRowCodePositionDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property [LocationRoomOrientationId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "LocationRoomOrientationID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "LocationRoomOrientationID", DbType.[Int32], value, arithOperator)
            End Set
        End Property

        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on CreatedDateTime through SetDateRange instead of a single
        ''' comparison with one operator.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filters on the binary row-version column. IsTimeStampCurrent combines it with Id to test
        ''' whether the stored row still carries the timestamp held in memory.
        ''' </summary>
        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column-name constants shared by the SQL builders and by DataRow access. Id and
    ''' LocationRoomRowCodePositionId both name the primary key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "LocationRoomRowCodePositionID"
        Public Const LocationRoomRowCodePositionId As String = "LocationRoomRowCodePositionID"
        Public Const LocationRoomRowCodePositionDescription As String = "LocationRoomRowCodePositionDescription"
        Public Const LocationRoomOrientationId As String = "LocationRoomOrientationID"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The column list and its order match ToArray and mDataTableInit, so rows read with this
        ''' select load straight into the object's DataTable.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  LocationRoomRowCodePositionID, LocationRoomRowCodePositionDescription, LocationRoomOrientationID, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [dbo].[LocationRoomRowCodePosition]"

        ''' <summary>
        ''' Return a string array of the field names
        ''' </summary>
        ''' <returns>String Array</returns>
        ''' <remarks>
        ''' Used by:  Create New Data Row
        ''' 
        ''' CREATED:  04/10/2012
        ''' </remarks>
        Public Shared Function ToArray() As String()
            ' The order must stay in step with the columns created by mDataTableInit, because
            ' InitDataRow and GetFieldNames copy fields by these names.
            Return New String() _
                        {"LocationRoomRowCodePositionID", "LocationRoomRowCodePositionDescription", LocationRoomOrientationId, CreatedDateTime, DeletedDate, ConcurTimeStamp}
        End Function

    End Class

#End Region

#Region " Standard Class Code "

    ''' <summary>
    ''' Translates a property name from a filter expression into its column name; for example, a
    ''' member named LocationRoomOrientationId gives LocationRoomOrientationID. Any name not listed
    ''' throws NotSupportedException, so a new filterable property needs a Case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.Id
            Case DISPLAY_FIELDNAME : Return FieldNames.LocationRoomRowCodePositionDescription
            Case "LocationRoomOrientationId" : Return FieldNames.LocationRoomOrientationId
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Lets base-class code create this class's own filter type, so filters it builds are keyed on
    ''' this table and start with the DeletedDate default.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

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
    ''' Runs the base setup, then marks the class as using DeletedDate, the soft-delete column that
    ''' AddNew, the DeletedDate setter and ReActivateRecord maintain.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Base-class opens use the same six-column select as the list builders further down.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overloads Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Built only from the description, so ToString and UniqueDescription both return the trimmed
    ''' description text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sUniqueDescription As New StringBuilder
            If sUniqueDescription.Length > 0 Then sUniqueDescription.Append(", ")
            sUniqueDescription.Append(LocationRoomRowCodePositionDescription)
            Return sUniqueDescription.ToString
        End Get
    End Property

    ''' <summary>
    ''' The description column serves as find member and display member, while the key column serves
    ''' as both primary key and value member.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.LocationRoomRowCodePositionId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.LocationRoomRowCodePositionId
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

    ''' <summary>
    ''' Return True if Object has been Changed with no Save has yet Executed
    ''' </summary>
    ''' <value></value>
    ''' <returns>Boolean Flag</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            ObjectHasBeenUpdated = MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Reads a DBNull key as 0, the same value OpenRecord and DeleteRecord reject as unspecified.
    ''' Setting Nothing or DBNull stores DBNull in the row.
    ''' </summary>
    Public Overrides Property [ID]() As Object
        Get
            If IsDBNull(mDataRow.Item("LocationRoomRowCodePositionID")) Then
                Return 0
            End If
            Return mDataRow.Item("LocationRoomRowCodePositionID")
        End Get
        Set(ByVal value As Object)
            If (value Is Nothing) OrElse IsDBNull(value) Then
                mDataRow.Item("LocationRoomRowCodePositionID") = DBNull.Value
            Else
                mDataRow.Item("LocationRoomRowCodePositionID") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' StringLength(30) and Required are annotations for validators that read them. ValidateRecord
    ''' in this class does its own empty check and does not test the length.
    ''' </summary>
    <DisplayName("Description"),
     RadPropertyKey("[dbo].[LocationRoomRowCodePosition]", DISPLAY_FIELDNAME)>
    <StringLength(30)>
    <Required(errormessage:="Description is required")>
    Public Property LocationRoomRowCodePositionDescription() As String
        Get
            ' CType fails on DBNull, so a readable value depends on the empty-string column
            ' default that mDataTableInit gives new rows.
            Return CType(mDataRow.Item(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal value As String)
            ' Trim strips leading and trailing spaces and turns Nothing into an empty string. For
            ' example, "  North " is stored as "North", and both the duplicate check and
            ' ValidateRecord see the trimmed value.
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Required on an Integer is never empty, so the zero check in ValidateRecord is what rejects
    ''' an orientation that was never set.
    ''' </summary>
    <DisplayName("Location Room Orientation"),
     RadPropertyKey("[dbo].[LocationRoomRowCodePosition]", "LocationRoomOrientationID"),
     Required(errormessage:="Location Room Orientation is required"),
     UIHint("DDLLocationRoomOrientations"),
     RadListFilter(True, 0)>
    Public Property LocationRoomOrientationId() As Integer
        Get
            ' The column default is 0, so a new row reads 0 here until a value is assigned.
            Return CType(mDataRow.Item("LocationRoomOrientationID"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("LocationRoomOrientationID") = value
        End Set
    End Property

    Public ReadOnly Property LocationRoomOrientation() As LocationRoomOrientation
        Get
            ' The related object is built once per instance and then reused. It is re-read only
            ' when its ID no longer equals LocationRoomOrientationId.
            If (_locationRoomOrientation Is Nothing) Then
                _locationRoomOrientation = New LocationRoomOrientation(mSysArgs, mDbTransaction)
                _locationRoomOrientation.AddNew()
            End If
            With _locationRoomOrientation
                ' Example: the cached orientation has ID 4 and the foreign key is changed to 7, so
                ' OpenRecord(7) loads the new row. A key of -1 resets the cached object with
                ' AddNew instead of reading the database.
                If (CType(.ID, Integer) <> LocationRoomOrientationId) Then
                    If LocationRoomOrientationId = -1 Then
                        .AddNew()
                    Else
                        Dim meth As IMethodResult = .OpenRecord(LocationRoomOrientationId)
                        If (meth.Result <> IMethodResult.MethodResultStatus.Successful) Then
                            ' The cache is cleared before throwing, so the next read builds a
                            ' fresh instance rather than reusing one that failed to open.
                            _locationRoomOrientation = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & meth.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _locationRoomOrientation
        End Get
    End Property

    ''' <summary>
    ''' The display format shows day, month and two-digit year only, leaving out the time that
    ''' AddNew stamps.
    ''' </summary>
    <DisplayName("Created Date Time"),
     RadPropertyKey("[dbo].[LocationRoomRowCodePosition]", "CreatedDateTime"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default, so a row that never received one reads as
            ' Date.MinValue instead of failing the cast.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Date.MinValue
            End If
            Return CType(mDataRow.Item("CreatedDateTime"), Date)
        End Get
    End Property

    <DisplayName("Deleted Date"),
     RadPropertyKey("[dbo].[LocationRoomRowCodePosition]", "DeletedDate"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow.Item("DeletedDate"), Date)
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue counts as "not deleted" and is swapped for Constants.EmptyDateValue.
            ' RecordIsDeleted is then True for any other date, so assigning a real date marks the
            ' record deleted in memory, and assigning MinValue or EmptyDateValue marks it active.
            If value = Date.MinValue Then
                value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' The value must come back unchanged from the UI, because the update's WHERE clause matches on
    ''' it.
    ''' </summary>
    <DisplayName("Concur Time Stamp"),
     RadPropertyKey("[dbo].[LocationRoomRowCodePosition]", "ConcurTimeStamp"),
     UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A row that was never saved has no timestamp, so Nothing is returned for the update
            ' parameter and for IsTimeStampCurrent.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            End If
            Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property


    ''' <summary>
    ''' Replaces the whole data row, so every value on the previous row is dropped. With mbIsNew
    ''' True the next save builds an INSERT, and OldId 0 marks that no stored row is tied to this
    ''' object yet.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Stamped from the local clock, but the insert SQL does not send CreatedDateTime, so the
        ' stored value is not taken from this field.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue ' Note: being active
    End Sub

    ''' <summary>
    ''' Keeps every field of the current row but zeroes the key and flags the object as new, so the
    ''' next SaveRecord inserts a copy. Because the description is copied unchanged, the
    ''' duplicate-description check can match the source row unless the description is changed
    ''' first.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("LocationRoomRowCodePositionID") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means no key and returns False without a query. Nothing converts to 0 through CType,
    ''' and a value that cannot convert to Integer throws.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .[Id]("=") = CType(value, Integer)
        End With
        Return RecordExists(DirectCast(filterArgs, IFilterArguments))
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' To populate this table default value which set up in table default value for each field
        ' We need to create new data row by creating a new instance of this table
        ' NOTE: For large data tables this can be a performance impact.
        Dim rowLocationRoomRowCodePosition As DataRow = (New LocationRoomRowCodePosition(mSysArgs, mDbTransaction)).mDataTable.NewRow
        InitDataRow(dataRow, rowLocationRoomRowCodePosition, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Get ID by Finding Code
    ''' </summary>
    ''' <returns>Integer Id</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    ''' <summary>
    ''' Open a Record using passed Value
    ''' </summary>
    ''' <returns>MethodResult CLASS</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CType turns Nothing into 0, so both Nothing and 0 return a BusinessRuleViolation result
        ' without any query. A value that cannot convert to Integer throws InvalidCastException
        ' instead of returning a result.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.BusinessRuleViolation, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .[Id]("=") = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(DirectCast(filterArgs, IFilterArguments))
    End Function

    ''' <summary>
    ''' Open multiple record(s) based on value(s) entered in Filter Argumenets
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>IMethodResult Interface</returns>
    ''' <remarks>
    ''' Will open First Record found
    ''' </remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Matches the description exactly and does not trim the argument. Values saved through this
    ''' class are trimmed, so callers should pass the trimmed text.
    ''' </summary>
    Public Function OpenRecordByLocationRoomRowCodePositionDescription(ByVal [locationRoomRowCodePositionDescription] As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LocationRoomRowCodePositionDescription("=") = [locationRoomRowCodePositionDescription]
        End With
        Return OpenRecordByFilterArguments(DirectCast(filterArgs, IFilterArguments))
    End Function


    Public Function RecordExistsForLocationRoomRowCodePositionDescription(ByVal [locationRoomRowCodePositionDescription] As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LocationRoomRowCodePositionDescription("=") = [locationRoomRowCodePositionDescription]
        End With
        Return RecordExists(DirectCast(filterArgs, IFilterArguments))
    End Function


    ''' <summary>
    ''' Save Changes to Class
    ''' </summary>
    ''' <remarks>
    ''' Revisions:  22/01/2018 - Change from using DbCommand to IDalvaVanProvider
    ''' </remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Reports outcomes as a result rather than throwing: validation errors, a write that matches
    ''' no row, and exceptions each come back as a status.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim methRes As IMethodResult
        Dim broAction As IObjectEvents.zalbeRexAction

        Dim meth As IMethodResult = New MethodResult

        ' Set Broadcast Action
        If mbIsNew Then
            broAction = IObjectEvents.zalbeRexAction.NewDataObject
        Else
            broAction = IObjectEvents.zalbeRexAction.UpdateDataObject
        End If

        Select Case mSysArgs.ClientType
            ' Online and offline clients hand the whole object to DalvaVanProvider. None of the
            ' local validation, change check or timestamp handling below runs in this branch.
            Case ISystemArguments.ClientTypeIndex.Online, ISystemArguments.ClientTypeIndex.Offline
                Dim meth2 As MethodResult = New MethodResult
                ' On provider success the current ID is broadcast when requested. Any provider
                ' failure is reported as ErrorTryAgain, with whatever message the provider placed
                ' in ErrorMessage.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, meth2.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(broAction, Me.ID)
                    meth2.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    meth2.Result = IMethodResult.MethodResultStatus.ErrorTryAgain
                End If
                methRes = meth2

            Case Else
                ' ReOpenRequired is cleared up front and set again only when the write matches no
                ' row, so callers can check it after any local save.
                Me.ReOpenRequired = False
                Dim colValidationError As List(Of IValidateRecordResult) = Me.ValidateRecord()
                ' Field checks and database checks are gathered into one list before anything is
                ' written, so the caller receives every problem at once.
                ValidateRecordUsingDatabase(colValidationError)

                If colValidationError.Count > 0 Then
                    Return New MethodResult(colValidationError)
                End If
                ' An unchanged object returns Successful without building a command, so no audit
                ' entry or broadcast is produced.
                If Not Me.HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Dim cmdSave As DbCommand = Nothing

                Try
                    ' Create SQL Insert/Update String
                    cmdSave = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Execute
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdSave) = 0 Then
                        ' A count of 0 means no row matched. For an update this covers a stored
                        ' ConcurTimeStamp that differs from the one sent, and ReOpenRequired tells
                        ' the caller to reload before retrying.
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordDoesNotExist)
                    End If
                    ' If New Record then Extract Assigned ID Value
                    If mbIsNew Then mDataRow.Item("LocationRoomRowCodePositionID") = CType(mDb.GetParameterValue(cmdSave, "ReturnId"), Integer)
                    ' If TimeStamp return it and set DataRow for future updates
                    If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(cmdSave, "ConcurTimeStamp")
                    ' Save Audit Data if neccessary
                    Me.SaveRecordAudit(broAction)
                    ' AcceptChanges runs only after the write, the key and timestamp copy-back and
                    ' the audit. An exception in any of those leaves the row's pending changes in
                    ' place.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(broAction, Me.ID)
                    ' OldId must follow the saved ID, because CreateUpdateDbCommand and
                    ' IsTimeStampCurrent find the stored row by OldId. After an insert that
                    ' assigns key 42, the next save updates WHERE LocationRoomRowCodePositionID =
                    ' 42.
                    Me.OldId = Me.ID
                    mbIsNew = False
                    meth.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    ' Any exception, including SQL errors, becomes a failed result that carries
                    ' the exception.
                    meth = New MethodResult("Error Saving Location Room Row Code Position", ex)
                Finally
                    ' The command is disposed on every path out of the Try, including the early
                    ' RecordDoesNotExist return.
                    If cmdSave IsNot Nothing Then cmdSave.Dispose()
                End Try
                methRes = meth

        End Select

        Return methRes

    End Function


    ''' <summary>
    ''' Save data from CheckListBox
    ''' </summary>
    ''' <param name="parentObjectTypeName"></param>
    ''' <param name="parentId"></param>
    ''' <param name="checkedValues"></param>
    ''' <param name="unCheckedValues"></param>
    ''' <remarks>For many-to-many relationships only</remarks>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Dim methRes As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Online, ISystemArguments.ClientTypeIndex.Offline
                Dim meth2 As MethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, meth2.ErrorMessage) Then
                    meth2.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    meth2.Result = IMethodResult.MethodResultStatus.ErrorTryAgain
                End If
                methRes = meth2

            Case Else
                Dim meth As IMethodResult
                ' parentId is converted to Integer before either loop, so a parent value that
                ' cannot convert throws before anything is written.
                Dim parentIdValue As Integer = CType(parentId, Integer)
                Dim fldArgs As FilterArguments
                Dim iCtr As Integer


                fldArgs = New FilterArguments
                With fldArgs
                    ' Each checked value must convert to Integer. A failed SaveRecord(False)
                    ' returns at once, and rows already saved for earlier values are not undone
                    ' here.
                    For iCtr = 0 To checkedValues.Length - 1
                        Dim singleID As Integer = CType(checkedValues(iCtr), Integer)
                        .ClearFilterParameters()

                        If Not RecordExists(DirectCast(fldArgs, IFilterArguments)) Then
                            AddNew()

                            meth = Me.SaveRecord(False)
                            If meth.Result <> IMethodResult.MethodResultStatus.Successful Then Return meth
                        End If
                    Next
                    ' For each unchecked id whose row exists, that row is deleted by filter with
                    ' broadcasting off and warnings ignored. EnforceDelete is set True before each
                    ' delete and stays set on this instance afterwards, so a later DeleteRecord
                    ' here skips its already-deleted shortcut.
                    For iCtr = 0 To unCheckedValues.Length - 1
                        Dim singleUncheckedID As Integer = CType(unCheckedValues(iCtr), Integer)
                        .ClearFilterParameters()
                        .Id("=") = singleUncheckedID
                        If RecordExists(DirectCast(fldArgs, IFilterArguments)) Then
                            EnforceDelete = True
                            meth = DeleteRecordsByFilterArguments(fldArgs, False, True)
                            If meth.Result <> IMethodResult.MethodResultStatus.Successful Then Return meth
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select

        Return methRes

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property


    ''' <summary>
    ''' Create and Populate Database Command Object
    ''' </summary>
    ''' <param name="bIsInsert"></param>
    ''' <returns>DbCommand</returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand
        ' The command type follows mbIsNew, while the timestamp direction follows bIsInsert.
        ' SaveRecord passes mbIsNew for both, which pairs an INSERT with an output-only timestamp.
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim insSql As New StringBuilder

        insSql.Append("INSERT INTO [dbo].[LocationRoomRowCodePosition](")
        insSql.Append(DISPLAY_FIELDNAME)
        insSql.Append(", LocationRoomOrientationID")
        insSql.Append(", DeletedDate")
        insSql.Append(") VALUES(")
        insSql.Append(" @LocationRoomRowCodePositionDescription")
        insSql.Append(", @LocationRoomOrientationID")
        insSql.Append(", @DeletedDate")
        ' The second statement reads SCOPE_IDENTITY() and the new row's ConcurTimeStamp into
        ' output parameters, so SaveRecord gets the assigned key and row version in the same round
        ' trip. The key and CreatedDateTime are not in the column list.
        insSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LocationRoomRowCodePosition] WHERE LocationRoomRowCodePositionID= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(insSql.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim updSql As New StringBuilder

        updSql.Append("UPDATE [dbo].[LocationRoomRowCodePosition] SET ")
        updSql.Append(Me.SaveRecordUpdateSQLGet())
        ' Matching on both key and timestamp makes the update optimistic: if another save changed
        ' the row after it was read, no row matches and SaveRecord reports RecordDoesNotExist.
        updSql.Append(" WHERE LocationRoomRowCodePositionID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        ' The follow-up select reads the row's new timestamp into the InputOutput parameter, so
        ' the next update from this instance matches the stored version.
        updSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LocationRoomRowCodePosition] WHERE LocationRoomRowCodePositionID=@WhereId")

        Dim cmd As DbCommand = myDb.GetSqlStringCommand(updSql.ToString)
        ' WhereId is OldId, the key the row was loaded or last saved with, not the current ID
        ' value.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, Me.OldId)

        Return cmd
    End Function

    ''' <summary>
    ''' Add Parameters to Database Command Object
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names must equal the @names in the insert and update SQL. DISPLAY_FIELDNAME
        ' doubles as the description parameter name.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, LocationRoomRowCodePositionDescription)
        myDb.AddInParameter(myDbCommand, "LocationRoomOrientationID", DbType.Int32, LocationRoomOrientationId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The timestamp parameter is added directly on SqlCommand, so the command from myDb must
        ' be a SqlCommand or the cast throws InvalidCastException.
        Dim prmTimeStamp As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is only read back. On update the held value is sent for the
        ' WHERE match and then replaced by the new value.
        If bIsInsert Then
            prmTimeStamp.Direction = ParameterDirection.Output
        Else
            prmTimeStamp.Direction = ParameterDirection.InputOutput
            prmTimeStamp.Value = Me.ConcurTimeStamp
        End If
        ' Output-only key that SaveRecord reads back into the row after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub


#Region "Data Validation Code"

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim validationErrors As New List(Of IValidateRecordResult)

        ' A description made only of spaces is trimmed to empty by the setter, so it fails this
        ' check just like Nothing or "".
        If String.IsNullOrEmpty(Me.LocationRoomRowCodePositionDescription) Then
            validationErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        ' For an Integer, comparing with Nothing is the same as comparing with 0, so the
        ' orientation default of 0 on a new row fails this check.
        If Me.LocationRoomOrientationId = Nothing Then
            validationErrors.Add(New ValidateRecordResult(FieldNames.LocationRoomOrientationId, "Location Room Orientation must be specified."))
        End If

        Return validationErrors
    End Function

    Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LocationRoomRowCodePositionDescription("=") = Me.LocationRoomRowCodePositionDescription
            ' Excluding the current ID keeps a record from clashing with itself on update. A new
            ' record has ID 0, so any other row with the same description counts as a duplicate.
            .[Id]("<>") = CInt(Me.ID)
        End With
        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists. " & " Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' check concurrency
        If Not Me.IsTimeStampCurrent() Then
            ' The concurrency check runs on every local save, inserts included, and its error is
            ' added alongside any duplicate error.
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' to use this function ConcurTimeStamp must be a BINARY field
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .[Id]("=") = CType(Me.OldId, Integer)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(DirectCast(filterArgs, IFilterArguments))
    End Function

#End Region


#Region "Delete Code"

    ''' <summary>
    ''' Delete Record from Table
    ''' </summary>
    ''' <param name="value">ID Primary Key to be used to Delete Record</param>
    ''' <param name="ignoreWarnings">Suppress Warning Messages if True</param>
    ''' <returns>IMethodResult Interface</returns>
    ''' <remarks>
    ''' NOTE:  If EnforceDelete is True then effectively ReActive Record
    ''' REVISIONS:  Removed EnforceActiveText
    ''' </remarks>
    Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' value.Equals(0) is an Integer comparison, so a boxed Integer 0 is rejected here. A 0 of
        ' another numeric type, such as Long, passes this test and is then rejected by
        ' OpenRecord's own zero check.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.BusinessRuleViolation, "Unable to delete " & Me.ClassNameAsWords & " & record where LocationRoomRowCodePositionID has not been specified.")
        End If

        Dim meth As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Online, ISystemArguments.ClientTypeIndex.Offline
                Dim meth2 As MethodResult = New MethodResult
                ' EnforceDelete is passed to the provider so that remote clients apply the same
                ' forced-delete choice.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, meth2.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DeleteDataObject, value)
                    meth2.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    meth2.Result = IMethodResult.MethodResultStatus.ErrorTryAgain
                End If
                meth = meth2

            Case Else

                Try
                    meth = Me.OpenRecord(value)
                    ' The record is opened first so its DeletedDate can be compared with the
                    ' server date. A row whose DeletedDate is already earlier than that date
                    ' returns Successful with no further work, unless EnforceDelete is set.
                    If meth.Result = IMethodResult.MethodResultStatus.Successful AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction)) And Not Me.EnforceDelete Then

                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    If meth.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return meth
                    End If

                    ' Delete Related Children before Parent
                    meth = Me.DeleteRecordOK(value, True)
                    ' DeleteRecordOK is always called with warnings ignored, whatever
                    ' ignoreWarnings holds, so only errors stop the delete here; ignoreWarnings is
                    ' still passed on to DeleteChildren.
                    If meth.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return meth
                    End If
                    ' Children are handled before the parent row is written, so a failure there
                    ' leaves the parent untouched.
                    meth = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If meth.Result <> IMethodResult.MethodResultStatus.Successful Then Return meth

                    ' Set Main Object Deleted if using Soft Delete
                    Dim fldArgs As New FilterArguments
                    With fldArgs
                        .ClearFilterParameters()
                        .[Id]("=") = CType(value, Integer)
                        ' The delete statement is built from a filter on the key alone and is
                        ' disposed by Using once it has run.
                        Using cmdSave As DbCommand = Me.CreateDeleteDbCommand(DirectCast(fldArgs, IFilterArguments))
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdSave)
                        End Using
                    End With

                    ' Commit Delete
                    Me.RecordIsDeleted = True
                    ' The audit and the delete broadcast run only after the delete command has
                    ' executed without an exception.
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteDataObject, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' Trap Foreign Key Constraint and return special error message
                    If TypeOf (ex) Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        ' SQL Server error 547 is a constraint conflict, and it is turned into the
                        ' application's foreign-key message. Any other exception returns a generic
                        ' message that includes ex.Message.
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Location Room Row Code Position' Record: " & ex.Message, ex)
                End Try

        End Select

        Return meth

    End Function

    ''' <summary>
    ''' Check it OK to Delete Record - Override as required
    ''' </summary>
    ''' <param name="value">ID Field attempting to be Deleted</param>
    ''' <param name="ignoreWarnings">Suppress Warning Messages if True</param>
    ''' <returns>IMethodResult Interface</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as a BusinessRuleViolation result whose ErrorMessage and WarningMessage the
        ' provider can fill for Online and Offline clients. The Select returns for those clients,
        ' so only other clients reach the tests below.
        Dim methodResultToTestAgainst As New MethodResult(IMethodResult.MethodResultStatus.BusinessRuleViolation)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Online, ISystemArguments.ClientTypeIndex.Offline
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResultToTestAgainst.ErrorMessage, methodResultToTestAgainst.WarningMessage, ignoreWarnings) Then
                    methodResultToTestAgainst.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResultToTestAgainst.Result = IMethodResult.MethodResultStatus.BusinessRuleViolation
                End If
                Return methodResultToTestAgainst
        End Select

        Dim objLocationRoomRowCodePosition As String = Me.ClassNameAsWords

        ' Finally Tests

        If Len(methodResultToTestAgainst.ErrorMessage) > 0 Then
            ' The tests run in a fixed order: an error message always fails; next, ignoreWarnings
            ' returns a fresh Successful result; next, a warning message fails. Only when neither
            ' message is present does the starting result become Successful.
            Return methodResultToTestAgainst
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(methodResultToTestAgainst.WarningMessage) > 0 Then
            Return methodResultToTestAgainst
        End If

        methodResultToTestAgainst.Result = IMethodResult.MethodResultStatus.Successful
        Return methodResultToTestAgainst
    End Function

    ''' <summary>
    ''' Delete one or more records based on Array of Id Values
    ''' </summary>
    ''' <param name="ids">Array of Id(s)</param>
    ''' <param name="broadCastEvents">Broadcast Events if True</param>
    ''' <param name="ignoreWarnings">Suppress Warning messages if True</param>
    ''' <returns>MethodResult Class</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The instance passed to the base delete loop is created from mSysArgs alone, without this
        ' object's mDbTransaction.
        Return DeleteRecordsByIds(New LocationRoomRowCodePosition(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Delete ALL Records
    ''' </summary>
    ''' <returns>IMethodResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new FilterArguments keeps its DeletedDate default, and the delete runs with no
        ' broadcast and with warnings not ignored.
        Dim filterArgs As FilterArguments = New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' Delete Children of Parent Object.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>IMetodResult Interface</returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim meth As IMethodResult

        Try
            ' No child tables are deleted here, so the result is Successful and DeleteRecord goes
            ' on to delete the parent row.
            meth = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            meth = New MethodResult("Error deleting child records for Location Room Row Code Position", ex)
        End Try

        Return meth

    End Function

    ''' <summary>
    ''' Get Filter Arguments for Delete Statements
    ''' </summary>
    ''' <returns>IFilterArguments</returns>
    ''' <remarks>
    ''' </remarks>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments

        With filterArgs
            ' When EnforceDelete is set, the filter set is cleared before callers add their
            ' conditions. Otherwise it is returned as constructed, with the DeletedDate default
            ' parameter from its constructor.
            If Me.EnforceDelete Then .ClearFilterParameters()
        End With

        Return filterArgs
    End Function

    Public Function DeleteRecordsByLocationRoomOrientationId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = Me.GetDeleteFilterArguments
        ' Adds the orientation condition to the delete filter from GetDeleteFilterArguments and
        ' passes both flags through unchanged.
        filterArgs.LocationRoomOrientationId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Activate an Inactive Deleted Date Record
    ''' </summary>
    ''' <param name="value">ID Filter Value to Find Records</param>
    ''' <remarks>
    ''' </remarks>
    ''' Revisions: 31/07/09 Fix problem where parent is not reactivated but children are
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        Dim dDate As Date

        ' Ends quietly when no DeletedDate column name is set. Otherwise the parent is reactivated
        ' through a separate instance, so this object's own row is not replaced.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        ' Active Parent
        Dim obj As New LocationRoomRowCodePosition(mSysArgs, mDbTransaction)
        Dim meth As IMethodResult = obj.OpenRecord(value)
        If meth.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(meth.ErrorMessage)
        End If
        ' The original deleted date minus one minute is kept for the child step: a parent deleted
        ' at 10:30 passes 10:29 to ReActivateChildRecords.
        dDate = obj.DeletedDate.AddMinutes(-1)
        ' The DeletedDate setter also clears RecordIsDeleted before the save.
        obj.DeletedDate = Constants.EmptyDateValue
        meth = obj.SaveRecord()
        If meth.Result <> IMethodResult.MethodResultStatus.Successful Then
            ' A failed open or save throws InvalidOperationException carrying the result's
            ' message, rather than returning a result.
            Throw New InvalidOperationException(meth.ErrorMessage)
        End If
        ' Child reactivation runs only after the parent has been saved.
        Me.ReActivateChildRecords(value, dDate)
    End Sub

    ''' <summary>
    ''' Activate Child Records - Triggered by Parent a Re-Activation
    ''' </summary>
    ''' <param name="value">ID Filter Value to Find Records</param>
    ''' <param name="originalDeletedDate">Original Deleted Date of the Parent Object</param>
    ''' <remarks>
    ''' </remarks>
    ''' Revisions: 31/07/09 Fix problem where parent is not reactivated but children are
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region


#Region "Display Property Section"

    ''' <summary>
    ''' Return List of LocationRoomRowCodePosition IQueryable
    ''' </summary>
    ''' <returns>IQueryable(Of LocationRoomRowCodePosition)</returns>
    ''' <remarks></remarks>
    Public Function LocationRoomRowCodePositions() As IQueryable(Of LocationRoomRowCodePosition)
        ' The new filter set carries only its DeletedDate default.
        Dim filterArgs As FilterArguments = New FilterArguments()

        Return Me.LocationRoomRowCodePositions(filterArgs)
    End Function

    ''' <summary>
    ''' Return LocationRoomRowCodePositions Iqueryable based on filteArgs passed
    ''' </summary>
    ''' <param name="filterArgs">FilterArguments Class</param>
    ''' <returns>IQueryable(Of LocationRoomRowCodePosition)</returns>
    ''' <remarks></remarks>
    Private Function LocationRoomRowCodePositions(filterArgs As IFilterArguments) As IQueryable(Of LocationRoomRowCodePosition)
        Dim coll As New List(Of LocationRoomRowCodePosition)
        Dim dt As DataTable

        Dim grabSQL As String = "SELECT  LocationRoomRowCodePositionID, LocationRoomRowCodePositionDescription, LocationRoomOrientationID, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [dbo].[LocationRoomRowCodePosition]"
        Dim OrderBy As String = ""

        ' The select lists the same six columns as OpenRecordSelect, so each fetched row can load
        ' into its own object through OpenRecordByDataRow.
        Using cmdFetch As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, grabSQL, OrderBy)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmdFetch)
        End Using

        For Each dRow As DataRow In dt.Rows
            ' Every object built here shares this instance's mSysArgs and mDbTransaction.
            Dim obj As LocationRoomRowCodePosition = New LocationRoomRowCodePosition(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dRow)
            coll.Add(obj)
        Next

        ' The list is copied to an array and wrapped with AsQueryable, so any later LINQ query
        ' runs in memory over the fetched objects, not against the database.
        Return coll.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Return List of LocationRoomRowCodePosition records as Datatable
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Dim filterArgs As New FilterArguments
        Return Me.ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Return List of LocationRoomRowCodePosition records as Datatable
    ''' </summary>
    ''' <param name="filterArgs">FilterArguments Class</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim dt As DataTable
        Dim select1 As String
        Dim select2 As String
        Dim OrderBy1 As String
        Dim where As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Online, ISystemArguments.ClientTypeIndex.Offline
                ' Online and Offline clients get the provider's table and skip the local SQL and
                ' the OptionalStringArgument check.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        ' Only an empty OptionalStringArgument is supported. VB string comparison treats Nothing
        ' as equal to "", so an unset argument also selects LIST_SQL, and any other value throws
        ' NotImplementedException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                select1 = LIST_SQL
                OrderBy1 = LIST_SQL_ORDER_BY
                select2 = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the filter list and passed separately from the select, the
        ' order and the second select.
        where = Data.CreateWhereFromArrayList(filterArgs)

        Using cmdFetch As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, select1, where, OrderBy1, select2)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmdFetch)
        End Using

        Return dt
    End Function

    ''' <summary>
    ''' Return List of LocationRoomRowCodePosition Records for ComboControl
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Equivalent to List method</remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Dim filterArgs As New FilterArguments
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Return List of LocationRoomRowCodePosition Records for ComboControl
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Equivalent to List method</remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim select1 As String
        Dim OrderBy, OrderBy2 As String
        Dim where As String

        ' Unlike ListAsDataTable, this method has no Online/Offline branch of its own. It builds
        ' ID and Description columns sorted by description and hands them to the base overload.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                OrderBy2 = ""

                OrderBy = ""
                select1 = "SELECT  " & TABLE_NAME & ".LocationRoomRowCodePositionID As [ID], " & TABLE_NAME & ".LocationRoomRowCodePositionDescription AS [Description] FROM [dbo].[LocationRoomRowCodePosition]"
                OrderBy = " ORDER BY " & TABLE_NAME & ".LocationRoomRowCodePositionDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        where = Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchListForComboControl(filterArgs, select1, where, OrderBy, OrderBy2)
    End Function
    ''' <summary>
    ''' Check to See if Record in Datatable is Unique
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim sKeyFields() As String
        ReDim sKeyFields(0)
        sKeyFields(0) = DISPLAY_FIELDNAME
        ' Uniqueness is judged on the description column alone, after GetMappedFieldNames maps it
        ' to the name used in datTable.
        sKeyFields = GetMappedFieldNames(sKeyFields)
        FetchListTestUnique = Data.IsRecordUniqueInDataTable(datTable, row, sKeyFields)
    End Function

    ''' <summary>
    ''' Fetch List
    ''' </summary>
    ''' <param name="filterArgs">Filter Argument</param>
    ''' <returns>Dataset</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim OrderBy As String = String.Empty
        Return Me.FetchList(filterArgs, OrderBy)
    End Function

    ''' <summary>
    ''' Fetch List with Order By Option
    ''' </summary>
    ''' <param name="filterArgs">Filter Argument</param>
    ''' <param name="orderBySql">Optional Sort Order</param>
    ''' <returns>Dataset</returns>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim select1, Where As String, OrderBy2 As String
        ' A missing filter set is replaced with a new one, so callers may pass Nothing.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments()
        End If
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOIN drops any row whose LocationRoomOrientationID has no matching
                ' LocationRoomOrientation row, and it adds that orientation's description as a
                ' display column.
                select1 = "SELECT" _
                          & " [dbo].[LocationRoomRowCodePosition].LocationRoomRowCodePositionID AS [ID]" _
                          & ", [dbo].[LocationRoomRowCodePosition].LocationRoomRowCodePositionDescription AS [Description]" _
                          & ", dbo.LocationRoomOrientation.LocationRoomOrientationId" _
                          & ", dbo.LocationRoomOrientation.LocationRoomOrientationDescription AS [Location Room Orientation]" _
                          & ", [dbo].[LocationRoomRowCodePosition].DeletedDate AS [Deleted Date]" _
                          & ", [dbo].[LocationRoomRowCodePosition].ConcurTimeStamp AS [Concur Time Stamp]" _
                          & " FROM " & TABLE_NAME & " " _
                          & " INNER JOIN dbo.LocationRoomOrientation ON [dbo].[LocationRoomRowCodePosition].[LocationRoomOrientationID] = dbo.LocationRoomOrientation.[LocationRoomOrientationId]"
                OrderBy2 = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Where = Data.CreateWhereFromArrayList(filterArgs)
        ' orderBySql comes from the caller; the one-argument overload passes String.Empty.
        Return Me.FetchList(filterArgs, select1, Where, orderBySql, OrderBy2)
    End Function

#End Region

#Region "Network Communication Code"

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Online, ISystemArguments.ClientTypeIndex.Offline
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        ' No fetch names are handled locally, so every local call throws NotImplementedException
        ' naming fetchName and this type.
        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Online, ISystemArguments.ClientTypeIndex.Offline
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        ' No method names are handled locally: errmsg is set and False is returned for every name.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Online, ISystemArguments.ClientTypeIndex.Offline
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        ' As in the string overload, every local call sets errMsg and returns False, whatever
        ' fetchName holds.
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

#End Region


#Region "Collection Code"

    ''' <summary>
    ''' Returned list of objects inside typed list
    ''' </summary>
    ''' <returns>List(Of LocationRoomRowCodePosition)</returns>
    ''' <remarks></remarks>
    Public Function ListAsLocationRoomRowCodePositions() As List(Of LocationRoomRowCodePosition)
        ' Passes Nothing as the filter set, unlike LocationRoomRowCodePositions(), which passes a
        ' new FilterArguments with its DeletedDate default.
        Return Me.ListAsLocationRoomRowCodePositions(Nothing)
    End Function

    ''' <summary>
    ''' Returned list of objects inside typed list
    ''' </summary>
    ''' <returns>List(Of LocationRoomRowCodePosition)</returns>
    ''' <remarks></remarks>
    Private Function ListAsLocationRoomRowCodePositions(ByVal filterArgs As IFilterArguments) As List(Of LocationRoomRowCodePosition)
        Dim coll As New List(Of LocationRoomRowCodePosition)
        Dim dt As DataTable

        Dim grabSQL As String = "SELECT  LocationRoomRowCodePositionID, LocationRoomRowCodePositionDescription, LocationRoomOrientationID, CreatedDateTime, DeletedDate, ConcurTimeStamp FROM [dbo].[LocationRoomRowCodePosition]"
        Dim OrderBy As String = ""

        ' Same six-column select and row-to-object loading as LocationRoomRowCodePositions, but
        ' the result is returned as a List.
        Using cmdFetch As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, grabSQL, OrderBy)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmdFetch)
        End Using
        For Each dRow As DataRow In dt.Rows
            Dim obj As LocationRoomRowCodePosition = New LocationRoomRowCodePosition(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dRow)
            coll.Add(obj)
        Next

        Return coll

    End Function

    Public Function ListAsLocationRoomRowCodePositionsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of LocationRoomRowCodePosition)

        Dim listReturn As New List(Of LocationRoomRowCodePosition)

        ' DirectCast requires the base result to be a DataTable, or InvalidCastException is
        ' thrown. Each row is then loaded into a new object through OpenRecordByDataRow.
        Dim datTable As DataTable = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        For Each dRow As DataRow In datTable.Rows
            Dim objLocationRoomRowCodePosition As New LocationRoomRowCodePosition(mSysArgs, mDbTransaction)
            objLocationRoomRowCodePosition.OpenRecordByDataRow(dRow)
            listReturn.Add(objLocationRoomRowCodePosition)
        Next

        Return listReturn

    End Function

#End Region


#Region "FilterArguments-Based Display Property Section"

    ''' <summary>
    ''' Return List of LocationRoomRowCodePosition IQueryable based on a Filter Argument.
    ''' </summary>
    ''' <returns>IQueryable(Of LocationRoomRowCodePosition)</returns>
    ''' <remarks></remarks>
    Public Function LocationRoomRowCodePositionsByLocationRoomOrientationId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of LocationRoomRowCodePosition)
        Dim filterArgs As New FilterArguments
        ' DeletedDate >= the given date leaves out rows deleted before it. For example, a row
        ' whose DeletedDate is one day before the argument is excluded, and a row whose
        ' DeletedDate equals the argument is kept.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomOrientationId("=") = value
        Return Me.LocationRoomRowCodePositions(filterArgs)
    End Function

    ''' <summary>
    ''' Return List of LocationRoomRowCodePosition records as Datatable based on a Filter Argument.
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByLocationRoomOrientationId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        ' Same DeletedDate and orientation conditions as the IQueryable helper above, returned
        ' through ListAsDataTable, which also routes Online and Offline clients to the provider.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomOrientationId("=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Return List of LocationRoomRowCodePositions as List(Of LocationRoomRowCodePosition) based on a Filter Argument.
    ''' </summary>
    ''' <returns>List(Of LocationRoomRowCodePosition)</returns>
    ''' <remarks></remarks>
    Public Function ListAsLocationRoomRowCodePositionsByLocationRoomOrientationId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of LocationRoomRowCodePosition)
        Dim filterArgs As New FilterArguments
        ' Same conditions again, loaded into typed objects through the private list builder.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomOrientationId("=") = value
        Return Me.ListAsLocationRoomRowCodePositions(filterArgs)
    End Function


    ''' <summary>
    ''' Return List of LocationRoomRowCodePosition Records for ComboControl based on a Filter Argument.
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Equivalent to List method</remarks>
    Public Function FetchListForComboControlByLocationRoomOrientationId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        ' Same conditions, returned as the ID and Description table used for combo lists.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomOrientationId("=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function


    ''' <summary>
    ''' Return List of LocationRoomRowCodePosition IQueryable based on a Filter Argument.
    ''' </summary>
    ''' <returns>IQueryable(Of LocationRoomRowCodePosition)</returns>
    ''' <remarks></remarks>
    Public Function LocationRoomRowCodePositionsByDeletedDate(ByVal value As Date) As IQueryable(Of LocationRoomRowCodePosition)
        Dim filterArgs As New FilterArguments
        ' DeletedDate condition only: every row with a DeletedDate on or after value, for any
        ' orientation.
        filterArgs.DeletedDate(">=") = value
        Return Me.LocationRoomRowCodePositions(filterArgs)
    End Function

    ''' <summary>
    ''' Return List of LocationRoomRowCodePosition records as Datatable based on a Filter Argument.
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Return List of LocationRoomRowCodePositions as List(Of LocationRoomRowCodePosition) based on a Filter Argument.
    ''' </summary>
    ''' <returns>List(Of LocationRoomRowCodePosition)</returns>
    ''' <remarks></remarks>
    Public Function ListAsLocationRoomRowCodePositionsByDeletedDate(ByVal value As Date) As List(Of LocationRoomRowCodePosition)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsLocationRoomRowCodePositions(filterArgs)
    End Function


    ''' <summary>
    ''' Return List of LocationRoomRowCodePosition Records for ComboControl based on a Filter Argument.
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>Equivalent to List method</remarks>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function


    Public Function RecordCountByLocationRoomOrientationId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.LocationRoomOrientationId("=") = value
        ' Counts through RecordCount using the same DeletedDate and orientation filter as the list
        ' helpers above.
        Return Me.RecordCount(filterArgs)
    End Function


    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function

#End Region

#End Region


#Region "Custom Code"

    ''' <summary>
    ''' Initiale Data Object Data Table
    ''' </summary>
    ''' <remarks>Protected to allow only this object and derived classes access</remarks>
    Protected Overrides Sub mDataTableInit()
        ' Column names, types and defaults set here are what AddNew, InitDataRow and every typed
        ' property read. New rows start with key 0, an empty description, orientation 0 and
        ' DeletedDate EmptyDateValue, while CreatedDateTime has no default.
        mDataTable = New DataTable()

        With mDataTable
            Dim col As DataColumn

            col = New DataColumn("LocationRoomRowCodePositionID", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("LocationRoomOrientationID", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With

    End Sub

    ''' <summary>
    ''' Get or Set Dictionary Record Data
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Dictionary form of the current row, built from mDataRow by the Data helper.
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                ' A row is created first when none exists, so the incoming values have a row to
                ' land in.
                NewData()
            End If
            Data.RecordDataToDataRow(value, Me.mDataRow)
            Me.OldId = Me.ID
            ' OldId takes the incoming key, and mbIsNew is True only when that key is 0. A
            ' dictionary with key 12 makes the next save an UPDATE WHERE
            ' LocationRoomRowCodePositionID = 12, while key 0 makes it an INSERT.
            mbIsNew = CType(mDataRow(LocationRoomRowCodePosition.FieldNames.LocationRoomRowCodePositionId), Integer) = 0
            ' RecordIsDeleted follows the DeletedDate received, using the same rule as the
            ' DeletedDate setter.
            Me.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#End Region

End Class
