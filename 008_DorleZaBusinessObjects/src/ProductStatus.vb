' Holds one ProductStatus row in an in-memory DataRow and reads, validates, saves, lists and
' deletes it against [dbo].[ProductStatus]. Typed properties read and write mDataRow, whose
' columns come from mDataTableInit and match FieldNames and the SELECT lists. For Mobile and WEB
' clients, save, delete, delete checks, table lists, dataset fetches and generic operations go to
' mSysArgs.DalvaVanProvider and return its outcome. Other clients run SQL directly inside
' mDbTransaction. A save runs ValidateRecord and ValidateRecordUsingDatabase, skips unchanged
' records, then runs an insert or a timestamp-guarded update, audits, calls AcceptChanges and
' broadcasts. The nested FilterArguments builds the WHERE conditions used by the open, exists,
' count and list calls.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel.DataAnnotations
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Runtime.Serialization

<DataContract>
Public Class ProductStatus : Inherits BaseBusinessClass

    ''' <summary>
    ''' Serves as the description column name, the DisplayMember, the filter field and a
    ''' GetPropertysFieldName case, so changing it changes all of these together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "ProductStatusDescription"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which DeleteRecordOK uses in its messages;
    ''' DeleteRecord also uses it in its general error text.
    ''' </summary>
    Public Const ClassNameToText As String = "Product Status"
    ''' <summary>
    ''' The bracketed, schema-qualified name used as the table key by the RadPropertyKey attributes
    ''' and by every FilterArguments property.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProductStatus]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message against ConcurTimeStamp when
    ''' IsTimeStampCurrent finds that the loaded timestamp no longer matches the stored row.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    'SQL for FetchList and ListItems
    Private Const LIST_SQL As String = "SELECT ProductStatusId, ProductStatusCode As [Product Status Code], ProductStatusDescription As [Product Status Description] FROM [dbo].[ProductStatus]"
    ''' <summary>
    ''' ListAsDataTable pairs this with LIST_SQL, whose columns carry spaced caption aliases, and
    ''' puts the WHERE built from the filter list between the two.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductStatusDescription"

    ''' <summary>
    ''' ProductStatusId values of inwards bins, bin lines and inwards transactions (values not given by any caller).
    ''' </summary>
    Public Enum ProductStatusIndex
        AwaitingReceipt = 1
        Received = 2
        Tipped = 3
        Deleted = 4
    End Enum

    ''' <summary>
    ''' Base code calls this to get a filter object that knows this class's table and field names,
    ''' so generic filtering builds SQL against ProductStatus columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property to its column for filter expressions. ID maps to ProductStatusId and the
    ''' other four cases map to themselves. Any other property, such as DeletedDate or InwardsBins,
    ''' throws NotSupportedException, so a new filterable property needs its own case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
        Case "ID"
            Return "ProductStatusId"
        Case "ProductStatusCode"
            Return "ProductStatusCode"
        Case DISPLAY_FIELDNAME
            Return DISPLAY_FIELDNAME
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


    ''' <summary>
    ''' Uses UniqueDescription, so a record shown as text in a list appears as its code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Returns just the ProductStatusCode text. For example, a record with code "REC" gives "REC".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim s As New System.Text.StringBuilder
            If s.Length > 0 Then s.Append(", ")
            s.Append(Me.ProductStatusCode)
            Return s.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember names the code column, while PrimaryKeyFieldName and ValueMember both name the id
    ''' column and DisplayMember names the description column, so bound lists show the description
    ''' and return the id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "ProductStatusCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ProductStatusId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ProductStatusId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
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
    ''' Reads 0 when the id column is DBNull, and new rows also start at 0 from the column default,
    ''' so 0 marks a record not yet inserted. The setter stores DBNull for Nothing or DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("ProductStatusId")) Then
                Return 0
            Else
                Return mDataRow("ProductStatusId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("ProductStatusId") = DBNull.Value
            Else
                mDataRow("ProductStatusId") = Value
            End If
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "ProductStatusCode")>
    <DisplayName("Code")>
    <StringLength(10)>
    <Required(ErrorMessage:="Code is required")>
    Public Property ProductStatusCode() As String
        Get
            ' Reads the column directly. mDataTableInit gives it a default of "", so a freshly
            ' created row reads as empty.
            Return CType(mDataRow("ProductStatusCode"), String)
        End Get
        Set(ByVal Value As String)
            ' The value is trimmed before it is stored, so " REC " is saved and compared for
            ' uniqueness as "REC". VB Trim turns Nothing into "", which ValidateRecord then
            ' reports as missing.
            mDataRow("ProductStatusCode") = Trim(Value)
        End Set
    End Property


    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <DisplayName("Description")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property ProductStatusDescription() As String
        Get
            ' Reads the column directly; like the code column, it defaults to "" in
            ' mDataTableInit.
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the code, so whitespace-only input becomes "" and fails the required
            ' check in ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property


    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Gives Nothing, which is Date.MinValue, when the column is DBNull. The value is set
            ' only by AddNew or by loaded data, because the property has no setter.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Gives Nothing while the column is DBNull, which is the state of a new record until
            ' the insert's output parameter fills it.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            ' SaveRecord writes the refreshed timestamp into this column after each successful
            ' insert or update, and CreateUpdateDbCommand's parameters send it back for the
            ' concurrency check.
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' This class keeps no deleted date: reads give Nothing and writes are discarded. That matches
    ''' UsesDeletedDate being set to False in NewCommon.
    ''' </summary>
    Public Property DeletedDate() As Date
        Get
            Return Nothing
        End Get
        Set(ByVal Value As Date)
        End Set
    End Property

    Public ReadOnly Property InwardsBins() As List(Of InwardsBin)
        Get
            ' Each read builds a new InwardsBin on the same system arguments and transaction and
            ' runs a fresh query, so read the property once and reuse the list.
            Dim datBuss As New InwardsBin(mSysArgs, mDbTransaction)
            Return datBuss.ListAsInwardsBinsByProductStatusId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property InwardsBinLines() As List(Of InwardsBinLine)
        Get
            ' Like InwardsBins, each read runs a new query through an InwardsBinLine bound to the
            ' same transaction.
            Dim datBuss As New InwardsBinLine(mSysArgs, mDbTransaction)
            Return datBuss.ListAsInwardsBinLinesByProductStatusId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Marks the object new and resets OldId so that no update or timestamp check targets an
    ''' earlier record. It then replaces the row and stamps CreatedDateTime. The insert command does
    ''' not send CreatedDateTime, so this stamp lives only in the in-memory row.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
    End Sub

    ''' <summary>
    ''' Keeps the current field values but zeros the id and flags the object new, so the next
    ''' SaveRecord inserts a copy. With Id 0, ValidateRecordUsingDatabase compares the code against
    ''' every row, so a clone keeping the original code fails the uniqueness check until the code
    ''' changes.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("ProductStatusId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' DBNull gives False without a query. Otherwise CInt converts the value, so a non-numeric
    ''' value throws and Nothing becomes 0. The check then runs as an Id filter through the
    ''' filter-argument overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
            Return Me.RecordExists(filterArgs)
        End With
    End Function

    ''' <param name="dataRow">A blank datarow for this class</param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Builds a throwaway ProductStatus only to borrow a DataTable with this class's columns.
        ' It then hands a new row from that table, plus the FieldNames column list, to the base
        ' overload that fills dataRow.
        Dim dt As DataTable = New ProductStatus(mSysArgs, mDbTransaction).mDataTable
        Dim newRow As DataRow = dt.NewRow
        MyBase.InitDataRow(dataRow, newRow, ProductStatus.FieldNames.ToArray)
    End Sub


    ''' <summary>
    ''' Returns the Product Status for the given ProductStatusCode 
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetIdByCode(value As String) As Integer
        ' Looks up the id for a code through the base generic method, typed as Integer for this
        ' table's int key.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return ProductStatus.FieldNames.ToArray
    End Function

    ''' <param name="value">For Best performance specify the primary key as an integer</param>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' A zero id returns Failed before any query runs. CInt also turns Nothing into 0, so
        ' Nothing fails the same way, while a non-numeric value throws.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id = CInt(value)
            Return Me.OpenRecordByFilterArguments(args)
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Matches the code exactly as passed. Stored codes are trimmed by the property setter, so pass
    ''' a trimmed code; for example, " REC" would not find "REC".
    ''' </summary>
    Public Function OpenRecordByProductStatusCode(productStatusCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        filterArgs.ClearFilterParameters()
        filterArgs.ProductStatusCode() = productStatusCode
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Runs the same exact-code filter as OpenRecordByProductStatusCode, but only tests for
    ''' existence.
    ''' </summary>
    Public Function RecordExistsForProductStatusCode(productStatusCode As String) As Boolean
        Dim filterArgs As New FilterArguments
        filterArgs.ClearFilterParameters()
        filterArgs.ProductStatusCode() = productStatusCode
        Return Me.RecordExists(filterArgs)
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The event kind is fixed from mbIsNew before anything runs, because mbIsNew is cleared later
    ''' in the method.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim iEvents As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            iEvents = IObjectEvents.zalbeRexAction.ObjectInserted
        Else
            iEvents = IObjectEvents.zalbeRexAction.ObjectUpdated
        End If
        ' Mobile and WEB clients skip local validation. The provider saves the record and fills
        ' ErrorMessage through the ByRef argument, and the result is Ok or WebServerError.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WEB
                Dim res As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, res.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(iEvents, Me.ID)
                    End If
                    res.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    res.Result = IMethodResult.MethodResultStatus.WebServerError
                End If
                Return res
        End Select
        ' Cleared at the start so that only a concurrency failure in this call leaves the object
        ' flagged for reloading.
        Me.ReOpenRequired = False

        ' The in-memory and database checks both add to one list before anything returns, so the
        ' caller receives every problem at once.
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()

        'checking rule in the database around uniqueness etc
        Me.ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' An unchanged record returns Ok without touching the database, the audit or the
        ' broadcast.
        If Not Me.HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Ok)

        Try
            ' Builds an insert or an update command depending on mbIsNew, with parameters for
            ' code, description, timestamp and ReturnId.
            Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            Dim nRecordsaffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)

            ' The update's WHERE also requires the loaded ConcurTimeStamp, so a row changed
            ' elsewhere since loading matches nothing and 0 rows are affected. ReOpenRequired
            ' tells the caller to reload before retrying.
            If nRecordsaffected = 0 Then 'Concurrency error 
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If

            ' ReturnId is the output parameter filled by SCOPE_IDENTITY() in the insert SQL.
            If mbIsNew Then
                'Newly created record - our dataRow needs updating with the identity
                mDataRow("ProductStatusId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
            End If

            ' The insert and update SQL both read the row's timestamp back into the output
            ' parameter, so storing it here lets the next update's WHERE match.
            If "ConcurTimeStamp".Length > 0 Then
                'Update our dataRow with the new TimeStamp
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            End If

            SaveRecordAudit(iEvents)

            'The following two lines MUST be kept after Audit method call.
            'Audit relies upon knowledge of what has changed to operate correctly
            mDataRow.AcceptChanges()

            ' Broadcast happens after AcceptChanges, with the id that is now final, including a
            ' newly assigned identity.
            If broadCastEvents Then Me.Broadcast(iEvents, Me.ID)

            ' CreateUpdateDbCommand targets OldId rather than ID, so this step is what points
            ' later updates at the row just written.
            Me.OldId = Me.ID

            ' Later saves on this object now build an update instead of a second insert.
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Ok

        Catch ex As Exception
            ' On an exception, mbIsNew and the row's pending changes are left as they were, so
            ' calling SaveRecord again repeats the same insert or update.
            result = New MethodResult("Error Saving Product Status", ex)
        End Try

        Return result
    End Function


    ''' <summary>
    ''' Saves the details as passed in to the parent ID specified
    ''' </summary>
    ''' <param name="datObject"></param>
    ''' <param name="parentObjectTypeName"></param>
    ''' <param name="parentId"></param>
    ''' <param name="checkedValues"></param>
    ''' <param name="unCheckedValues"></param>
    ''' <param name="optionalArgument"></param>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        ' Mobile and WEB clients pass the whole checked and unchecked set to the provider, whose
        ' ByRef message lands in ErrorMessage.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WEB
                Dim res As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, res.ErrorMessage) Then
                    res.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    res.Result = IMethodResult.MethodResultStatus.WebServerError
                End If
                Return res
        End Select

        Dim intParentId As Integer = CType(parentId, Integer)
        Dim filterArgs As New FilterArguments
        With filterArgs
            Dim intVal As Integer
            For i As Integer = 0 To checkedValues.Length - 1
                intVal = CType(checkedValues(i), Integer)
                .ClearFilterParameters()
                If Not RecordExists(filterArgs) Then
                    AddNew()
                    Dim res As IMethodResult = SaveRecord(False)
                    If res.Result <> IMethodResult.MethodResultStatus.Ok Then Return res
                End If
            Next
            ' Each unchecked value is treated as a ProductStatusId, and an existing match is
            ' deleted with EnforceDelete set. EnforceDelete stays True afterward. The first
            ' failing result is returned, and deletes already done stay within mDbTransaction.
            For i As Integer = 0 To unCheckedValues.Length - 1
                intVal = CType(unCheckedValues(i), Integer)
                .ClearFilterParameters()
                .Id = intVal
                If Me.RecordExists(filterArgs) Then
                    Me.EnforceDelete = True
                    Dim res = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If res.Result <> IMethodResult.MethodResultStatus.Ok Then Return res
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The choice of command follows the mbIsNew field, while bIsInsert only sets the timestamp
    ''' parameter's direction. SaveRecord passes mbIsNew, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder

        ' Sends only code and description. The identity and the timestamp are read back by the
        ' trailing SELECT.
        sql.Append("INSERT INTO [dbo].[ProductStatus](")
        sql.Append("ProductStatusCode")
        sql.Append(", ProductStatusDescription")
        sql.Append(") VALUES(")
        sql.Append(" @ProductStatusCode")
        sql.Append(", @ProductStatusDescription")

        ' SCOPE_IDENTITY() gives the identity made by this insert in this scope, so the SELECT
        ' reads the new row's id and its timestamp into the output parameters.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductStatus] WHERE ProductStatusId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder

        ' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE needs both the id and
        ' the timestamp loaded with the record, and the trailing SELECT returns the row's new
        ' timestamp.
        sql.Append("UPDATE [dbo].[ProductStatus] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE ProductStatusId = @WhereId")
        sql.Append(" AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductStatus] WHERE ProductStatusId=@WhereId")

        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sql.ToString)

        ' WhereId is OldId, the id the record was loaded or last saved under, which SaveRecord and
        ' the RecordData setter keep current.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, Me.OldId)

        Return cmd
    End Function

    ''' <remarks>For the SQL Server implementation</remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names must match the @ names in both SQL texts; DISPLAY_FIELDNAME is the text
        ' ProductStatusDescription.
        myDb.AddInParameter(myDbCommand, "ProductStatusCode", DbType.String, Me.ProductStatusCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.ProductStatusDescription)
        ' The command is cast to SqlCommand, so this method needs the SQL Server provider and
        ' throws InvalidCastException with any other.
        Dim ConcurTimeStampDbParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior timestamp, so the parameter only returns one. An update sends the
        ' loaded timestamp for the WHERE check and receives the new one.
        If bIsInsert Then
            ConcurTimeStampDbParameter.Direction = ParameterDirection.Output
        Else
            ConcurTimeStampDbParameter.Direction = ParameterDirection.InputOutput
            ConcurTimeStampDbParameter.Value = Me.ConcurTimeStamp
        End If
        ' SaveRecord reads this after an insert to fill ProductStatusId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Performs web server side validation of a record. Does not actually save any data.
    ''' </summary>
    ''' <returns>List of Errors - if Errors Found</returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        ' Checks only that the two required fields are present. Nothing and "" both count as
        ' missing, as does whitespace, which the setters have already trimmed to "".
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.ProductStatusCode) Then
            errors.Add(New ValidateRecordResult("ProductStatusCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.ProductStatusDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return errors
    End Function

    ''' <param name="errors">errors will be added to this list. 
    '''    If errors are present after return, they are treated as error messages.</param>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Counts other rows with the same code; Id <> current id excludes this record itself. For
        ' example, saving code "REC" on id 5 while id 2 also has "REC" gives a count of 1 and the
        ' duplicate error. A new record has Id 0, so it is compared against every row.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .ProductStatusCode() = Me.ProductStatusCode
            .Id("<>") = Me.ID
            If Me.RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult("ProductStatusCode", "A record with this Code already exists. "))
            End If
        End With

        ' Catches a stale timestamp before any SQL runs; SaveRecord's zero-rows check still covers
        ' a change made between this check and the update.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Filters on OldId and the timestamp currently held, and leaves the comparison to the base
    ''' overload that takes filter arguments.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If ("ConcurTimeStamp").Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = Me.OldId
            .ConcurTimeStamp() = Me.ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Equals(0) matches only a boxed Integer zero. A zero of another type, such as a Long, passes
    ''' on to OpenRecord, whose CInt check returns Failed.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where ProductStatusId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            ' The provider path also receives EnforceDelete, and broadcasts only when the provider
            ' reports success.
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WEB
                Dim res As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, res.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)
                    End If
                    res.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    res.Result = IMethodResult.MethodResultStatus.WebServerError
                End If
                Return res
        End Select

        Dim res2 As IMethodResult

        Try

            'We first have to open the record.
            'the record has to be deleted next to audit information.
            'any child records therefore have to be deleted before DeleteRecord() is called. 
            res2 = OpenRecord(value)
            If res2.Result <> IMethodResult.MethodResultStatus.Ok Then Return res2

            'Is it ok to delete the record ? 
            res2 = Me.DeleteRecordOK(value, True)
            If res2.Result <> IMethodResult.MethodResultStatus.Ok Then Return res2

            'Delete any children.
            res2 = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If res2.Result <> IMethodResult.MethodResultStatus.Ok Then Return res2

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id() = value

                ' The delete runs through the base CreateDeleteDbCommand with an Id filter. The
                ' affected-row count is not checked.
                Using cmd As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                End Using

                Me.RecordIsDeleted = True

                'Auditing
                DeleteRecordAudit()

                If broadCastEvents Then
                    Me.Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)
                End If


            End With
            'result for success
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)

        Catch ex As Exception
            'handle the foreign key constraint
            If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)

            'general result if there is no foreign key constraint error
            Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' The result starts as Failed, and each blocking count appends one line to ErrorMessage. For
    ''' example, 3 inwards bins and 0 bin lines give a single line: Product Status is currently
    ''' assigned to 3, followed by the bin class words, then record(s), cannot delete.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim res As New MethodResult(IMethodResult.MethodResultStatus.Failed) '' see the end of this method for success 

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WEB
                ' The provider fills both messages through ByRef arguments, and only its True or
                ' False return decides the result.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, res.ErrorMessage, res.WarningMessage, ignoreWarnings) Then
                    res.Result = IMethodResult.MethodResultStatus.Ok
                Else
                    res.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return res
        End Select

        Dim sClassName As String = Me.ClassNameAsWords

        '' It is ok to delete Product Statuss when:

        '' There are no Inwards Bins pointing to it.
        Dim oInwardsBins As New InwardsBin(mSysArgs, mDbTransaction)
        ' Both counts pass DateTime.Now as the second argument to the related classes' count
        ' methods.
        Dim nRecordCount As Integer = oInwardsBins.RecordCountByProductStatusId(value, DateTime.Now)
        If nRecordCount > 0 Then res.ErrorMessage &= sClassName & " is currently assigned to " & nRecordCount & " " & _
                            oInwardsBins.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        '' There are no Inwards Bin Lines pointing to it.
        Dim oInwardsBinLines As New InwardsBinLine(mSysArgs, mDbTransaction)
        Dim nRecordCountInwardsBinLines As Integer = oInwardsBinLines.RecordCountByProductStatusId(value, DateTime.Now)
        If nRecordCountInwardsBinLines > 0 Then res.ErrorMessage &= sClassName & " is currently assigned to " & nRecordCountInwardsBinLines & " " & _
                            oInwardsBinLines.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

        ' Any error returns the Failed result with all lines. Otherwise ignoreWarnings returns a
        ' fresh Ok, and the remaining path ends in Ok as well.
        If Len(res.ErrorMessage) > 0 Then
            Return res
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        ElseIf Len(res.WarningMessage) > 0 Then
            Return res
        End If

        res.Result = IMethodResult.MethodResultStatus.Ok
        Return res

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The base overload receives a fresh ProductStatus built from mSysArgs alone, without
        ' mDbTransaction.
        Return DeleteRecordsByIds(New ProductStatus(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Passes an empty filter to the base delete, with broadcasting and the warning override both
    ''' off.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim fargs As New FilterArguments
        Return DeleteRecordsByFilterArguments(fargs, False, False)
    End Function

    ''' <param name="value">the id of the record data to be deleted</param>
    ''' <param name="broadCastEvents">broadcast the object delete event
    '''     pass False if there is no one to receive events</param>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' No child tables are deleted here. Dependent inwards bins and bin lines instead block the
        ' delete in DeleteRecordOK.
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Ok)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Product Status", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs = New FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <param name="value">the id value of the record data to be re-instated</param>
    ''' <remarks>Database class must have a deletedDate to be re-activated else nothing happens</remarks>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "".Length = 0 Then Return
        Dim data = New ProductStatus(mSysArgs, mDbTransaction)
        Dim res = data.OpenRecord(value)
        If res.Result <> IMethodResult.MethodResultStatus.Ok Then Throw New ApplicationException(res.ErrorMessage)

        ''Get the DeletedDate from the record. 
        'All child records that have been deleted at the same time as the parent record..
        'will have the same (or and almost identical) deleted date.
        'Specifically, they will have to be within 1 minute of the parent record.
        Dim parentDeletedDate As Date = data.DeletedDate.AddMinutes(-1)

        ''Un-Delete the record
        data.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        res = data.SaveRecord()
        If res.Result <> IMethodResult.MethodResultStatus.Ok Then Throw New ApplicationException(res.ErrorMessage)

        ''Un-Delete any children
        Me.ReActivateChildRecords(value, parentDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        'Nothing right now - this method would have to be extended if there were children.
    End Sub


    ''' <summary>
    ''' Loads every row. Because the IQueryable wraps an in-memory array, further LINQ operators run
    ''' in memory, not as SQL.
    ''' </summary>
    Public Function ProductStatuss() As IQueryable(Of ProductStatus)
        Return ProductStatuss(New FilterArguments)
    End Function

    Private Function ProductStatuss(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductStatus)
        Dim aList As New List(Of ProductStatus)
        ' Uses the same column list as GetOpenRecordSelect, so OpenRecordByDataRow finds every
        ' column it fills.
        Const SELECT_SQL As String = "SELECT  ProductStatusId, ProductStatusCode, ProductStatusDescription, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductStatus]"
        Dim dataTable As DataTable
        Const SqlOrderBy As String = ""

        Using cmd As DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, SELECT_SQL, SqlOrderBy)
            dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In dataTable.Rows
            ' Each row gets its own ProductStatus that shares this object's system arguments and
            ' transaction, so the returned objects can be saved independently.
            Dim oBuss As New ProductStatus(mSysArgs, mDbTransaction)
            oBuss.OpenRecordByDataRow(row)
            aList.Add(oBuss)
        Next
        Return aList.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' No Filter Arguments
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function


    ''' <summary>
    ''' Mobile and WEB clients get the provider's table. Locally, only an empty
    ''' OptionalStringArgument is supported, and any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WEB
                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                sqlGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Turns the conditions set on filterArgs into the WHERE text that CreateCommand places
        ' between LIST_SQL and the ORDER BY.
        Dim where As String = Data.CreateWhereFromArrayList(filterArgs)
        Using cmd As DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sql, where, sqlOrderBy, sqlGroupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function


    ''' <param name="filterArgs">Optional filter argument which must be specified as FilterArguments object.
    '''    Calling code should not call clear on filter argument object.</param>
    ''' <remarks>Some Implementations may use filter arguments.</remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim fetchListDataSql As String
        Dim fetchListDataOrderBySql As String
        Dim fetchListDataGroupBySql As String

        ' Only an empty OptionalStringArgument is supported. The result has two columns, ID and
        ' Code, and is ordered by code.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                fetchListDataGroupBySql = ""
                fetchListDataOrderBySql = ""
                fetchListDataSql = "SELECT " & _
                        " [dbo].[ProductStatus].ProductStatusId As [ID], " & _
                        "[dbo].[ProductStatus].ProductStatusCode AS [Code]" & _
                        " FROM [dbo].[ProductStatus]"
                fetchListDataOrderBySql = " ORDER BY .[dbo].[ProductStatus].ProductStatusCode ASC"
                If filterArgs Is Nothing Then filterArgs = New FilterArguments
                ' Adds Id > -1 to the caller's own filter object, so that object keeps the extra
                ' condition after the call. The cast requires a ProductStatus.FilterArguments.
                CType(filterArgs, ProductStatus.FilterArguments).Id(">") = -1
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchListForComboControl(filterArgs, fetchListDataSql, sqlWhere, fetchListDataOrderBySql, fetchListDataGroupBySql)
    End Function

    ''' <summary>
    ''' Checks that a row's ProductStatusCode is unique within an in-memory DataTable, after mapping
    ''' the field name through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim tableFields() As String = {"ProductStatusCode"}
        tableFields = GetMappedFieldNames(tableFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, tableFields)
    End Function

    ''' <summary>
    ''' Supplies an empty ORDER BY, so rows come back in whatever order the database returns them.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with an empty one. The grid shows ID, Code and Concur Time
    ''' Stamp, and the caller's orderBySql is passed through unchanged.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim fetchListDataSql As String
        Dim fetchListDataGroupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case "" 'select all
                fetchListDataSql = "SELECT [dbo].[ProductStatus].ProductStatusId AS [ID], [dbo].[ProductStatus].ProductStatusCode AS [Code], [dbo].[ProductStatus].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProductStatus] "
                fetchListDataGroupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim fetchListSqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchList(filterArgs, fetchListDataSql, fetchListSqlWhere, orderBySql, fetchListDataGroupBySql)
    End Function

    ''' <summary>
    ''' Only Mobile and WEB clients are served, through the provider; every local call throws with
    ''' the requested fetch name.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WEB
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Function

    ''' <summary>
    ''' Local clients get False and a message naming the method; only the provider path can succeed.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WEB
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Function

    ''' <summary>
    ''' Same split as the string overload: the provider handles Mobile and WEB, and other clients
    ''' get False with the fetch name in errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WEB
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Function

    ''' <summary>
    ''' Gets all Product Statuses.
    ''' </summary>
    ''' <returns>Gets all Product Statuses.</returns>
    ''' <remarks></remarks>
    Public Function ListAsProductStatuss() As List(Of ProductStatus)
        Return ListAsProductStatuss(Nothing)
    End Function
    ''' <summary>
    ''' Same loading as ProductStatuss, but it returns the List itself rather than a queryable
    ''' array.
    ''' </summary>
    Private Function ListAsProductStatuss(ByVal filterArgs As IFilterArguments) As List(Of ProductStatus)
        Dim aList As New List(Of ProductStatus)
        Const SELECT_SQL As String = "SELECT  ProductStatusId, ProductStatusCode, ProductStatusDescription, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductStatus]"
        Dim dataTable As DataTable
        Const SqlOrderBy As String = ""

        Using cmd As DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, SELECT_SQL, SqlOrderBy)
            dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In dataTable.Rows
            Dim oBuss As New ProductStatus(mSysArgs, mDbTransaction)
            oBuss.OpenRecordByDataRow(row)
            aList.Add(oBuss)
        Next
        Return aList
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
    ''' After the base setup, sets the wording used in delete messages and turns UsesDeletedDate
    ''' off, which matches DeletedDate holding no value in this class.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = False
    End Sub

    ''' <summary>
    ''' Return the SQL column names that dataTable fills.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ProductStatusId, ProductStatusCode, ProductStatusDescription, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductStatus]"
    End Function

    ''' <summary>
    ''' The getter copies the row into a dictionary. The setter creates data if no row exists,
    ''' copies the dictionary in, sets OldId to the id, and marks the object new exactly when the id
    ''' is 0. For example, a dictionary with ProductStatusId 7 leads to an update of row 7, while 0
    ''' leads to an insert.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = Me.ID
            mbIsNew = CInt(mDataRow("ProductStatusId")) = 0
        End Set
    End Property

    ''' <summary>
    ''' Column names and order must match FieldNames.ToArray and the SELECT lists. The id and text
    ''' columns default to 0 and "", so new rows read as unsaved and empty, while CreatedDateTime
    ''' stays DBNull until AddNew stamps it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim col As DataColumn = Nothing
            col = New DataColumn("ProductStatusId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("ProductStatusCode", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With

    End Sub

#Region "FilterArguments and FieldNames Nested Classes"

    ''' <summary>
    ''' Filter Arguments
    ''' </summary>
    ''' <remarks>Filter Arguments must be declared as nested classes in data business classes.</remarks>
    Public Class FilterArguments : Inherits BaseFilterArguments
        ''' <param name="arithOperator">Optional Arithmetic operator for where 
        '''     condition is inserted in string form e.g. >, &lt; </param>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator. The setter passes it on, so .Id("<>") = 5 adds
                ' the condition ProductStatusId <> 5, as ValidateRecordUsingDatabase does.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductStatusId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductStatusId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductStatusCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' A code filter with the default "=" operator is an exact match, which the lookups
                ' by code and the uniqueness check rely on.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductStatusCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductStatusCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Uses DISPLAY_FIELDNAME, the same text as FieldNames.ProductStatusDescription.
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            ' Hands both ends of the CreatedDateTime range to the base SetDateRange in a single
            ' call.
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' A binary filter on the timestamp column; IsTimeStampCurrent pairs it with an Id
                ' filter.
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Has no effect: reads give Nothing and writes are dropped, matching the empty
        ''' FieldNames.DeletedDate.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Nothing
            End Get
            Set(ByVal value As Date)
            End Set
        End Property

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Both Id and ProductStatusId name the id column. ToArray lists the five stored columns in
    ''' mDataTableInit order for InitDataRow and GetFieldNames. OpenRecordSelect repeats the SELECT
    ''' used by GetOpenRecordSelect and the list loaders, so these must change together.
    ''' </summary>
    Public Class FieldNames
        ''Id is mapped to ProductStatusId
        Public Const Id As String = "ProductStatusId"
        Public Const ProductStatusId As String = "ProductStatusId"
        Public Const ProductStatusCode As String = "ProductStatusCode"
        Public Const ProductStatusDescription As String = "ProductStatusDescription"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const DeletedDate As String = ""
        Public Const OpenRecordSelect As String = "SELECT  ProductStatusId, ProductStatusCode, ProductStatusDescription, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductStatus]"

        Public Shared Function ToArray() As String()
            Return New String() {ProductStatusId, ProductStatusCode, ProductStatusDescription, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

#End Region

End Class
