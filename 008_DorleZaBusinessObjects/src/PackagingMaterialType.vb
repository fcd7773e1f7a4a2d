' Holds one packaging material type row in an in-memory DataRow (mDataRow) whose columns come from
' mDataTableInit, and exposes typed properties that read and write that row. Save, delete, list
' and fetch calls first check the client type: web and Web API clients hand the call to
' mSysArgs.DalvaVanProvider, while other clients build SQL here and run it through base class
' helpers inside the shared mDbTransaction. A local save runs ValidateRecord, then
' ValidateRecordUsingDatabase, then an insert or update command, and writes the returned key and
' ConcurTimeStamp back into the row. OldId carries the key that updates and timestamp checks
' target, so it must match the loaded row. The nested FilterArguments class builds the conditions
' for queries and existence checks, FieldNames holds the shared column list, and delete and
' reactivate reach into PackagingMaterial children.
Option Explicit On

Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

''' <summary>
''' Business object for one packaging material type row. Web clients are served through
''' DalvaVanProvider, and others through the local database.
''' </summary>
<DataContract>
Public Class PackagingMaterialType : Inherits Torvovia.Core.BaseBusinessClass
    ''' <summary>
    ''' Used as the description column name in the DataRow, the SQL parameter name, the filter
    ''' column and DisplayMember, so renaming the column here changes all of them at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackagingMaterialTypeDescription"
    Public Const ClassNameToText As String = "Packaging Material Type"
    Public Const TABLE_NAME As String = "[dbo].[PackagingMaterialType]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored row has a different timestamp.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "Filter Arguments"

    ''' <summary>
    ''' Gives base-class code that builds filters generically this table's FilterArguments,
    ''' including the default DeletedDate condition that its constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PackagingMaterialType.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property name to its column for filter expressions: ID goes to the key column, and
    ''' the other listed names map to columns of the same name. The description case matches
    ''' "PackagingMaterialTypeDescription" through DISPLAY_FIELDNAME. Any other member, such as
    ''' PackagingMaterials, throws NotSupportedException, so a newly filterable property needs its
    ''' own case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PackagingMaterialTypeId"
            Case "PackagingMaterialTypeCode"
                Return "PackagingMaterialTypeCode"
            Case "" & DISPLAY_FIELDNAME & ""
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

#Region "Interface Overrides"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region "Properties"

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The result holds only PackagingMaterialTypeCode, so ToString and any list that shows
    ''' UniqueDescription show the code rather than the description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(PackagingMaterialTypeCode)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Points at the code column, the same field that FetchListTestUnique checks for uniqueness,
    ''' while DisplayMember points at the description.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "PackagingMaterialTypeCode"
        End Get
    End Property

    ''' <summary>
    ''' The key column serves as both primary key and ValueMember, so bound lists hand back the
    ''' integer id.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PackagingMaterialTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PackagingMaterialTypeId"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            ' A row whose key is DBNull reports 0. OpenRecord and DeleteRecord treat 0 as "no id
            ' given", and the uniqueness check treats 0 as a record that has not been saved yet.
            If IsDBNull(mDataRow("PackagingMaterialTypeId")) Then
                Return 0
            Else
                Return mDataRow("PackagingMaterialTypeId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull. The getter then reads that back as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PackagingMaterialTypeId") = DBNull.Value
            Else
                mDataRow("PackagingMaterialTypeId") = value
            End If
        End Set
    End Property

    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, "PackagingMaterialTypeCode")>
    <Required(ErrorMessage:="Code is required"), StringLength(20)>
    Public Property PackagingMaterialTypeCode() As String
        Get
            Return mDataRow("PackagingMaterialTypeCode")
        End Get
        Set(ByVal value As String)
            ' Trim removes leading and trailing spaces before storing. " BOX " is therefore saved,
            ' validated and checked for duplicates as "BOX".
            mDataRow("PackagingMaterialTypeCode") = Trim(value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Description is required"), StringLength(50)>
    Public Property PackagingMaterialTypeDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            ' Trimmed like the code, so a description of only spaces becomes "" and fails
            ' ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' Expects a date in the column. The column defaults to EmptyDateValue in
            ' mDataTableInit, and unlike CreatedDateTime there is no DBNull check before CDate.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' For a Date, "= Nothing" compares against the default date, so an unset date becomes
            ' EmptyDateValue. RecordIsDeleted is then True for any other date: EmptyDateValue or
            ' Nothing marks the record active, and a real date marks it deleted.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Returns the default Date when the column is DBNull. The insert and update SQL built
            ' here never write this column, so the DateTime.Now that AddNew puts in the row is not
            ' sent to the database.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Nothing for a new row. The update command sends this value as an InputOutput
            ' parameter and matches it in its WHERE clause, and each successful save replaces it
            ' with the value the database returns.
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

#Region "Child Properties"

    Public ReadOnly Property PackagingMaterials() As List(Of PackagingMaterial)
        Get
            ' Every read builds a new PackagingMaterial on the same system arguments and
            ' transaction and runs a new query. It passes this ID and CreatedDateTime; what the
            ' date argument selects is decided inside PackagingMaterial. Cache the list if you
            ' read it in a loop.
            Dim packMat As New PackagingMaterial(mSysArgs, mDbTransaction)
            Return packMat.ListAsPackagingMaterialsByPackagingMaterialTypeId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property

#End Region

#Region "Class Methods"

    ''' <summary>
    ''' Starts a blank record: it is flagged new with OldId 0, and the new row takes its defaults
    ''' from mDataTableInit (id 0, code and description "", DeletedDate EmptyDateValue). Call it
    ''' before setting properties on a fresh instance, because every property indexes mDataRow.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the current row values but zeros the key and OldId and flags the record new, so the
    ''' next SaveRecord inserts a copy. If the code is unchanged, the uniqueness check (same code,
    ''' Id &lt;&gt; 0) matches the source row and the save is rejected.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PackagingMaterialTypeId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull counts as not existing without a query. Otherwise CInt converts the value, so
        ' Nothing becomes 0. The FilterArguments constructor also adds its default DeletedDate
        ' condition, and the result depends on that condition as well.
        If IsDBNull(value) Then Return False
        Dim args As PackagingMaterialType.FilterArguments = New PackagingMaterialType.FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(args)
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Builds a throwaway instance only to get a blank row with this table's columns and
        ' defaults, then passes that row and the FieldNames column list to the base overload
        ' together with the caller's row.
        Dim record As New PackagingMaterialType(mSysArgs, mDbTransaction)
        Dim row As DataRow = record.mDataTable.NewRow
        InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Fixes the key type to Integer for the base generic lookup by code.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' An id of 0 returns a Warning without querying. A value that CInt cannot convert throws
        ' instead.
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
        End If
        Dim args As PackagingMaterialType.FilterArguments = New PackagingMaterialType.FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by exact code match. Local saves reject a second record with the same code, so for
    ''' locally saved data at most one record matches.
    ''' </summary>
    Public Function OpenRecordByPackagingMaterialTypeCode(ByVal packagingMaterialTypeCode As String) As IMethodResult
        Dim args As PackagingMaterialType.FilterArguments = New PackagingMaterialType.FilterArguments
        With args
            .ClearFilterParameters()
            .PackagingMaterialTypeCode("=") = packagingMaterialTypeCode
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' Exact code match that also carries the FilterArguments default DeletedDate condition.
    ''' </summary>
    Public Function RecordExistsForPackagingMaterialTypeCode(ByVal packagingMaterialTypeCode As String) As Boolean
        Dim args As PackagingMaterialType.FilterArguments = New PackagingMaterialType.FilterArguments
        With args
            .ClearFilterParameters()
            .PackagingMaterialTypeCode("=") = packagingMaterialTypeCode
        End With
        Return RecordExists(args)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves through DalvaVanProvider for web clients. Otherwise it validates, then inserts or
    ''' updates with a timestamp check, then audits and optionally broadcasts.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The preset result is only returned after the Try block. Every path before that returns
        ' its own result.
        Dim myStatusResult As IMethodResult = New MethodResult

        Dim eventAction As IObjectEvents.zalbeRexAction
        ' The action is chosen before the save runs, so the audit and the broadcast report Add for
        ' an insert even though mbIsNew is cleared once the insert succeeds.
        If mbIsNew Then
            eventAction = IObjectEvents.zalbeRexAction.Add
        Else
            eventAction = IObjectEvents.zalbeRexAction.Change
        End If
        ' Web and Web API clients hand the whole save to DalvaVanProvider. Validation, the
        ' concurrency check and the audit below do not run in this process for them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebApiClient
                Dim r As IMethodResult
                r = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, r.ErrorMessage) Then
                    ' The provider result decides the status. Events are broadcast only when the
                    ' provider reports success.
                    If broadCastEvents Then Broadcast(eventAction, ID)
                    r.Result = IMethodResult.MethodResultStatus.OK
                Else
                    r.Result = IMethodResult.MethodResultStatus.SaveError
                End If
                Return r
        End Select

        ' Cleared so that after this call ReOpenRequired reflects only this save. It becomes True
        ' only when the write affects no rows.
        ReOpenRequired = False
        Dim errors As List(Of IValidateRecordResult)
        ' Field checks and database checks fill the same list, so one call reports every problem
        ' at once. Any error returns before HasChanges is checked, so nothing is written.
        errors = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        'check updates required....
        If Not HasChanges Then
            'no changes, so return OK...
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End If

        Try
            ' SaveRecordDbCommandCreate gets mbIsNew for both the command choice and the parameter
            ' directions, which keeps the insert/output and update/InputOutput pairing in step.
            Dim sProc As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero rows means the update's WHERE found no row with both OldId and the held
            ' timestamp: the row was changed or removed after IsTimeStampCurrent ran. The caller
            ' gets CurrencyFail, and the row keeps its unsaved values.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, sProc) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.CurrencyFail)
            End If

            If mbIsNew Then
                ' ReturnId holds the SCOPE_IDENTITY value from the insert batch, so ID now matches
                ' the database key.
                mDataRow("PackagingMaterialTypeId") = CType(mDb.GetParameterValue(sProc, "ReturnId"), Integer)
            End If
            If "ConcurTimeStamp".Length > 0 Then
                ' Copies the new timestamp back into the row. Without it, a second save on the
                ' same object would send the old timestamp, match no rows and fail with
                ' CurrencyFail.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(sProc, "ConcurTimeStamp")
            End If
            ' Runs before AcceptChanges, while the DataRow still holds both its original and
            ' current versions.
            SaveRecordAudit(eventAction)
            ' update cached values to reflect updates
            mDataRow.AcceptChanges()

            If broadCastEvents Then Me.Broadcast(eventAction, ID)
            ' From here on, updates and timestamp checks target the saved key, and the next
            ' SaveRecord updates instead of inserting.
            OldId = ID
            mbIsNew = False
            myStatusResult.Result = IMethodResult.MethodResultStatus.OK
        Catch ex As Exception
            ' On an exception the row keeps its changes and mbIsNew keeps its value from before
            ' the call. The error result carries the exception.
            myStatusResult = New MethodResult("Error Saving Packaging Material Type", ex)
        End Try
        Return myStatusResult
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        ' Web clients send the whole checked and unchecked lists to DalvaVanProvider in one call.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebApiClient
                Dim r As IMethodResult
                r = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, r.ErrorMessage) Then
                    r.Result = IMethodResult.MethodResultStatus.OK
                Else
                    r.Result = IMethodResult.MethodResultStatus.SaveError
                End If
                Return r
        End Select

        ' parentId must convert with CInt, or the method throws before any record is touched.
        Dim myBoId As Integer = CInt(parentId)
        Dim args As PackagingMaterialType.FilterArguments = New PackagingMaterialType.FilterArguments

        With args
            For iCx As Integer = 0 To checkedValues.Length - 1
                Dim packagingMaterialTypeId As Integer = CInt(checkedValues(iCx))
                ' Cleared before each id so the filter holds only the current id and does not pile
                ' up conditions from earlier ids.
                .ClearFilterParameters()
                .Id("=") = packagingMaterialTypeId
                If RecordExists(args) = False Then
                    ' record does not exist add
                    AddNew()
                    Dim statusResult As IMethodResult = SaveRecord(False)
                    If statusResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return statusResult
                    End If
                End If
            Next
            For iCx As Integer = 0 To unCheckedValues.Length - 1
                Dim packagingMaterialTypeId As Integer = CInt(unCheckedValues(iCx))
                .ClearFilterParameters()
                .Id("=") = packagingMaterialTypeId
                If RecordExists(args) Then
                    ' record exists delete
                    EnforceDelete = True
                    Dim statusResult As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                    If statusResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return statusResult
                    End If
                End If
            Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' SaveRecord passes mbIsNew as bIsInsert, so the command text and the parameter directions
    ''' always come from the same flag.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Only code, description and DeletedDate are inserted; the key, CreatedDateTime and
    ''' ConcurTimeStamp are left to the database. The trailing SELECT in the same batch reads the
    ''' new identity and its timestamp into the ReturnId and ConcurTimeStamp output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As System.Text.StringBuilder = New System.Text.StringBuilder
        sql.Append("INSERT INTO " & TABLE_NAME & "(")
        sql.Append("PackagingMaterialTypeCode")
        sql.Append(", PackagingMaterialTypeDescription")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @PackagingMaterialTypeCode")
        sql.Append(", @PackagingMaterialTypeDescription")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE PackagingMaterialTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause requires both the
    ''' key and the timestamp to match, which is the concurrency check. The trailing SELECT then
    ''' reads back the row's current timestamp for the same key.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New System.Text.StringBuilder
        sql.Append("UPDATE " & TABLE_NAME & " SET ")
        sql.Append(SaveRecordUpdateSQLGet)
        sql.Append(" WHERE PackagingMaterialTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE PackagingMaterialTypeId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId comes from OldId rather than ID, so changing ID in memory does not move the
        ' update to another row. Successful saves and the RecordData setter keep OldId in step.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names match the @ names in both the insert and the update SQL. The description
        ' parameter takes its name from DISPLAY_FIELDNAME.
        myDb.AddInParameter(myDbCommand, "PackagingMaterialTypeCode", DbType.String, Me.PackagingMaterialTypeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.PackagingMaterialTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        Dim concurTimeStampParam As System.Data.SqlClient.SqlParameter
        ' Added by casting to SqlCommand, so the command must come from the SQL Server provider or
        ' the cast throws InvalidCastException.
        concurTimeStampParam = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no timestamp yet and only receives one. An update sends the held timestamp
        ' for the WHERE match and receives the new one in the same parameter.
        If bIsInsert Then
            concurTimeStampParam.Direction = ParameterDirection.Output
        Else
            concurTimeStampParam.Direction = ParameterDirection.InputOutput
            concurTimeStampParam.Value = Me.ConcurTimeStamp
        End If
        ' Added for both kinds of save. The insert fills it from SCOPE_IDENTITY and the update
        ' from @WhereId, but SaveRecord reads it only after inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region " Validation "

    ''' <summary>
    ''' Checks only for missing values. The StringLength limits on the properties (20 and 50) are
    ''' not enforced here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim result As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(PackagingMaterialTypeCode) Then
            result.Add(New Torvovia.Core.ValidateRecordResult("PackagingMaterialTypeCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(PackagingMaterialTypeDescription) Then
            result.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return result
    End Function

    ''' <summary>
    ''' Looks for another record with the same code whose Id differs. For a new record, ID is 0, so
    ''' any stored row with that code matches. For record 5, row 5 itself is excluded. The default
    ''' DeletedDate condition from the FilterArguments constructor also applies, which is why the
    ''' message points at deleted records.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim args As PackagingMaterialType.FilterArguments = New PackagingMaterialType.FilterArguments
        With args
            .ClearFilterParameters()
            .PackagingMaterialTypeCode("=") = PackagingMaterialTypeCode
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(args) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("PackagingMaterialTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' Also runs for new records, where OldId is 0 and ConcurTimeStamp is Nothing. The outcome
        ' then rests on the base IsTimeStampCurrent.
        If (IsTimeStampCurrent() = False) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Matches OldId and the held ConcurTimeStamp against the stored row through the base overload.
    ''' This checks the version that was loaded, not whatever ID now holds.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If ("ConcurTimeStamp".Length = 0) Then Return True
        Dim args As PackagingMaterialType.FilterArguments = New PackagingMaterialType.FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function
#End Region
#Region " Delete "

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        ' Equals(0) matches only a boxed Integer zero; a Long 0 or the string "0" passes this
        ' check and goes on to the delete path.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & Me.ClassNameAsWords & " & record where PackagingMaterialTypeId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebApiClient
                Dim r As IMethodResult
                r = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, r.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    r.Result = IMethodResult.MethodResultStatus.OK
                Else
                    r.Result = IMethodResult.MethodResultStatus.SaveError
                End If
                Return r
        End Select

        Try
            ' Loads the target into this instance and replaces mDataRow, so any unsaved values on
            ' this object are lost.
            result = OpenRecord(value)
            ' If the record opens and its DeletedDate is before the server date, the method
            ' returns OK without running the delete command, unless EnforceDelete is True.
            If result.Result = IMethodResult.MethodResultStatus.OK AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (EnforceDelete <> True) Then
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
            End If
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

            ' Always passes ignoreWarnings True, so only errors stop the delete here: the count of
            ' assigned packaging materials, whatever the caller's flag.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result
            ' DeleteChildren returns OK here, so this step never stops the delete.
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

            'No warnings or errors found so delete....
            Dim args As PackagingMaterialType.FilterArguments = New PackagingMaterialType.FilterArguments
            With args
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            ' The base class builds the delete statement from the id filter, and the affected row
            ' count is not checked.
            Using sProc As DbCommand = CreateDeleteDbCommand(args)
                ExecuteNonQuery(mSysArgs, mDbTransaction, sProc)
            End Using

            ' Set only after the command runs, and the audit and broadcast follow only if it did
            ' not throw.
            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            'get the exact SQL error code
            If TypeOf (ex) Is System.Data.SqlClient.SqlException Then
                'check for constraint error...
                If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                    Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Packaging Material Type' Record: " & ex.Message, ex)
        End Try
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts at Warning. The local path adds only ErrorMessage text, so the result
        ' stays Warning unless it reaches the final branch.
        Dim statusResult As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Warning)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebApiClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, statusResult.ErrorMessage, statusResult.WarningMessage, ignoreWarnings) Then
                    statusResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    statusResult.Result = IMethodResult.MethodResultStatus.Warning
                End If
                Return statusResult
        End Select

        Dim strClassName As String = Me.ClassNameAsWords
        Dim iCount As Integer
        Dim packMat As New PackagingMaterial(mSysArgs, mDbTransaction)
        ' Counts PackagingMaterial rows that use this type as of now. With 3, for example, the
        ' message reads "Packaging Material Type is currently assigned to 3 ... record(s), cannot
        ' delete", with the class name set by NewCommon.
        iCount = packMat.RecordCountByPackagingMaterialTypeId(CInt(value), DateTime.Now)
        If iCount > 0 Then
            With statusResult
                .ErrorMessage &= strClassName & " is currently assigned to " & iCount & " " & packMat.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End With
        End If
        ' Errors are checked before ignoreWarnings, so ignoring warnings never lets a type that is
        ' still assigned be deleted.
        If Len(statusResult.ErrorMessage) > 0 Then
            Return statusResult
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        ElseIf Len(statusResult.WarningMessage) > 0 Then
            Return statusResult
        Else
            statusResult.Result = IMethodResult.MethodResultStatus.OK
            Return statusResult
        End If
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built from mSysArgs only, without this instance's mDbTransaction.
        Return DeleteRecordsByIds(New PackagingMaterialType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A fresh FilterArguments carries only the condition its constructor adds, so it decides
        ' which rows this call reaches.
        Dim args As PackagingMaterialType.FilterArguments = New PackagingMaterialType.FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packaging Material Type", ex)
        End Try
    End Function


    Private Function GetDeleteFilterArguments() As PackagingMaterialType.FilterArguments
        Dim fa As PackagingMaterialType.FilterArguments = New PackagingMaterialType.FilterArguments
        If EnforceDelete Then
            fa.ClearFilterParameters()
        End If
        Return fa
    End Function
#End Region

#Region " Reactivate Record "

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If Not "DeletedDate".Length = 0 Then
            ' Works through a separate instance, so this object's row is left unchanged. Failures
            ' to open or save throw ApplicationException instead of returning a result.
            Dim record As PackagingMaterialType = New PackagingMaterialType(mSysArgs, mDbTransaction)
            Dim statusResult As IMethodResult
            statusResult = record.OpenRecord(value)
            If statusResult.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(statusResult.ErrorMessage)
            ' Stored DeletedDate minus one minute. A deletion at 10:30 gives 10:29, which is
            ' handed to the child lookup.
            Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
            ' Setting EmptyDateValue also clears RecordIsDeleted through the DeletedDate setter
            ' before the save.
            record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            statusResult = record.SaveRecord()
            If statusResult.Result <> IMethodResult.MethodResultStatus.OK Then Throw New ApplicationException(statusResult.ErrorMessage)
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        Dim packMat As PackagingMaterial = New PackagingMaterial(mSysArgs, mDbTransaction)
        ' Finds children by type id and the adjusted date. The date comparison is done inside
        ' PackagingMaterial.
        Dim childRecords As List(Of PackagingMaterial) = packMat.ListAsPackagingMaterialsByPackagingMaterialTypeId(CInt(value), originalDeletedDate)
        For Each record As PackagingMaterial In childRecords
            ' Each child reactivates itself through its own ReActivateRecord, which may in turn
            ' cascade further.
            record.ReActivateRecord(record.ID)
        Next
    End Sub
#End Region

#Region "List and Fetch"

    ''' <summary>
    ''' The new FilterArguments adds its default DeletedDate condition. The IQueryable wraps an
    ''' in-memory array, so any LINQ applied later runs after every matching row has loaded.
    ''' </summary>
    Public Function PackagingMaterialTypes() As IQueryable(Of PackagingMaterialType)
        Return PackagingMaterialTypes(New PackagingMaterialType.FilterArguments)
    End Function

    Private Function PackagingMaterialTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of PackagingMaterialType)
        Dim result As List(Of PackagingMaterialType) = New List(Of PackagingMaterialType)
        ' Uses the full OpenRecordSelect column list, and each row is opened into its own instance
        ' sharing this transaction.
        Dim szSql As String = FieldNames.OpenRecordSelect
        Dim szOrderBy As String = String.Empty
        Dim datTable As DataTable
        Using sProc As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, szSql, szOrderBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, sProc)
        End Using
        Dim record As PackagingMaterialType
        For Each row As DataRow In datTable.Rows
            record = New PackagingMaterialType(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            result.Add(record)
        Next
        Return result.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PackagingMaterialType.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebApiClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim szSql As String
                Dim szOrderBy As String
                Dim szGroupBy As String

                ' Only an empty OptionalStringArgument is supported; any other value throws before
                ' a query is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        ' Columns come back aliased for display and sorted by description.
                        szSql = LIST_SQL
                        szOrderBy = LIST_SQL_ORDER_BY
                        szGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim szWhere As String = CreateWhereFromArrayList(filterArgs)
                Dim datTable As DataTable
                Using sProc As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, szSql, szWhere, szOrderBy, szGroupBy)
                    datTable = ExecuteDataTable(mSysArgs, mDbTransaction, sProc)
                End Using
                Return datTable
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PackagingMaterialType.FilterArguments)
    End Function

    ''' <summary>
    ''' Has no client-type branch, so web clients also build this SQL locally. It returns an ID
    ''' column and a Code column sorted by code.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim szSql As String
        Dim szOrderBy As String
        Dim szGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                szOrderBy = ""
                szGroupBy = ""
                szSql = "SELECT  [dbo].[PackagingMaterialType].PackagingMaterialTypeId As [ID], [dbo].[PackagingMaterialType].PackagingMaterialTypeCode AS [Code] FROM [dbo].[PackagingMaterialType]"
                szOrderBy = " ORDER BY [dbo].[PackagingMaterialType].PackagingMaterialTypeCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim szWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, szSql, szWhere, szOrderBy, szGroupBy)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' The code field is passed through GetMappedFieldNames before the base uniqueness test is
        ' run on the table row.
        Dim fields() As String = New String() {"PackagingMaterialTypeCode"}
        fields = GetMappedFieldNames(fields)
        Return IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object

        Dim szOrderBy As String = String.Empty
        Return FetchList(filterArgs, szOrderBy)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        ' Nothing is replaced by a fresh FilterArguments, so the default DeletedDate condition
        ' still applies. orderBySql is passed through unchanged, and the one-argument overload
        ' passes "".
        If filterArgs Is Nothing Then filterArgs = New PackagingMaterialType.FilterArguments
        Dim szSQL, szGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                szSQL = "SELECT [dbo].[PackagingMaterialType].PackagingMaterialTypeId AS [ID], [dbo].[PackagingMaterialType].PackagingMaterialTypeCode AS [Code], [dbo].[PackagingMaterialType].PackagingMaterialTypeDescription AS [Description], [dbo].[PackagingMaterialType].DeletedDate AS [Deleted Date], [dbo].[PackagingMaterialType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackagingMaterialType] "
                szGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim szWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, szSQL, szWhere, orderBySql, szGroupBy)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebApiClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are defined, so every local call throws SystemException naming
                ' the fetch and the type.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebApiClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names are defined locally, so every local call returns False with
                ' errmsg set.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebApiClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overloads Function ListAsPackagingMaterialTypes() As List(Of PackagingMaterialType)
        ' Passes Nothing rather than a new FilterArguments, so no default DeletedDate condition is
        ' built here. How CreateCommand treats Nothing is up to the base class.
        Return ListAsPackagingMaterialTypes(Nothing)
    End Function

    Private Overloads Function ListAsPackagingMaterialTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PackagingMaterialType)
        Dim result As List(Of PackagingMaterialType) = New List(Of PackagingMaterialType)
        Dim szSql As String = FieldNames.OpenRecordSelect
        Dim szOrderBy As String = String.Empty
        Dim datTable As DataTable
        Using sProc As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, szSql, szOrderBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, sProc)
        End Using
        Dim record As PackagingMaterialType
        For Each row As DataRow In datTable.Rows
            record = New PackagingMaterialType(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            result.Add(record)
        Next
        Return result
    End Function

    Public Function PackagingMaterialTypesByDeletedDate(ByVal value As Date) As IQueryable(Of PackagingMaterialType)
        Dim args As PackagingMaterialType.FilterArguments = New PackagingMaterialType.FilterArguments
        ' Adds DeletedDate >= value alongside the default DeletedDate condition from the
        ' constructor. The same pair of conditions is used by the four ...ByDeletedDate methods
        ' below.
        args.DeletedDate(">=") = value
        Return PackagingMaterialTypes(args)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As PackagingMaterialType.FilterArguments = New PackagingMaterialType.FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsPackagingMaterialTypesByDeletedDate(ByVal value As Date) As List(Of PackagingMaterialType)
        Dim args As PackagingMaterialType.FilterArguments = New PackagingMaterialType.FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsPackagingMaterialTypes(args)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As PackagingMaterialType.FilterArguments = New PackagingMaterialType.FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As PackagingMaterialType.FilterArguments = New PackagingMaterialType.FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function
#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Each property sets or reads one column condition on TABLE_NAME. The indexer argument is the
    ''' comparison operator, so Id("&lt;&gt;") = 5 adds PackagingMaterialTypeId &lt;&gt; 5. Getters
    ''' ignore the operator and return a default when no condition exists.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments

        Public Sub New()
            ' Every new instance starts with the base default DeletedDate condition, including the
            ' ones built for existence checks, uniqueness checks and lists.
            MyBase.AddDefaultDeletedDateParameter("" & TABLE_NAME & "", "DeletedDate")
        End Sub

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id condition is set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialTypeId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PackagingMaterialTypeId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackagingMaterialTypeCode", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "PackagingMaterialTypeCode", DbType.String, Value, arithOperator)
            End Set
        End Property


        Public Property PackagingMaterialTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "" & DISPLAY_FIELDNAME & "", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "" & DISPLAY_FIELDNAME & "", DbType.String, Value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from/to range on DeletedDate through the base SetDateRange rather than a
            ' single operator condition.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Used by IsTimeStampCurrent to match the exact stored bytes, sent with DbType.Binary.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property
    End Class
#End Region

#Region " FieldNames "

    ''' <summary>
    ''' Id and PackagingMaterialTypeId name the same key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PackagingMaterialTypeId"
        Public Const PackagingMaterialTypeId As String = "PackagingMaterialTypeId"
        Public Const PackagingMaterialTypeCode As String = "PackagingMaterialTypeCode"
        Public Const PackagingMaterialTypeDescription As String = "PackagingMaterialTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Carries no WHERE or ORDER BY; CreateCommand adds those from the filter arguments.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackagingMaterialTypeId, PackagingMaterialTypeCode, PackagingMaterialTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackagingMaterialType]"

        Public Shared Function ToArray() As String()
            ' Lists all six columns in the same order as mDataTableInit. GetFieldNames and
            ' InitDataRow both use this list.
            Return New String() {"PackagingMaterialTypeId", PackagingMaterialTypeCode, PackagingMaterialTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class
#End Region

#Region "SQL Strings"

    ''' <summary>
    ''' Aliases the code and description for display grids, and ListAsDataTable joins it with
    ''' LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackagingMaterialTypeId, PackagingMaterialTypeCode As [Packaging Material Type Code], PackagingMaterialTypeDescription As [Packaging Material Type Description] FROM [dbo].[PackagingMaterialType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackagingMaterialTypeDescription"

#End Region

#Region " Properties "

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)

        Get

            ' Converts the current row into a dictionary through the core data helper.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)

        End Get

        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))

            ' Builds the row if it is missing, so a fresh instance can be filled from a dictionary
            ' without calling AddNew.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            ' The key state is rebuilt from the copied values. A dictionary with id 12 gives OldId
            ' 12 and mbIsNew False, so the next save updates row 12 against the timestamp it
            ' carried; id 0 makes it an insert.
            Me.OldId = Me.ID
            mbIsNew = CInt(mDataRow("PackagingMaterialTypeId")) = 0
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set

    End Property

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " Table Constructor "

    ''' <summary>
    ''' Column names must match FieldNames and the SQL text. Defaults: id 0, code and description
    ''' "", DeletedDate EmptyDateValue, no default for CreatedDateTime (so it starts DBNull), and
    ''' timestamp Nothing.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim col As DataColumn
        mDataTable = New DataTable
        With mDataTable
            'add columns...

            col = New DataColumn("PackagingMaterialTypeId")
            col.DataType = GetType(Integer)
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(PackagingMaterialType.FieldNames.PackagingMaterialTypeCode)
            col.DataType = GetType(String)
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(PackagingMaterialType.DISPLAY_FIELDNAME)
            col.DataType = GetType(String)
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(PackagingMaterialType.FieldNames.DeletedDate)
            col.DataType = GetType(System.DateTime)
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            col = New DataColumn(PackagingMaterialType.FieldNames.CreatedDateTime)
            col.DataType = GetType(System.DateTime)
            .Columns.Add(col)

            col = New DataColumn(PackagingMaterialType.FieldNames.ConcurTimeStamp)
            col.DataType = GetType(Byte())
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Each constructor passes its arguments to the base. Instances built with a transaction share
    ''' it with the child and list instances they create.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)

    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Runs after base setup. It sets the class name used in delete messages and turns on
        ' DeletedDate handling for this type.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

#End Region

End Class
