' Keeps one row of the [Core].[ObjectSecurity] table in an in-memory DataRow, exposes its columns
' as validated properties, and opens, saves, deletes and lists those rows. For App and Service
' clients most operations hand the object to mSysArgs.DalvaVanProvider. For other clients the
' class builds SQL itself and runs it through the Data helpers on mDb and mDbTransaction, with
' ConcurTimeStamp guarding updates against concurrent edits. The nested FilterArguments class
' carries the column filters that the open, exists and list methods turn into WHERE clauses. A
' second group of methods exports the object, group and map tables as a DataSet and imports such a
' set into another database, matching records by name rather than by id, so objects and groups
' must be imported before maps.
Option Explicit On
Option Strict On
Imports System.Data.Common
Imports System.Data.SqlClient
Imports DevOne.Security.Cryptography.BCrypt
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports Dapper
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Text

<DataContractAttribute()> _
Partial Public Class ObjectSecurity
    Inherits BaseBusinessClass
#Region "Class Constants"
    ''' <summary>
    ''' These four names label the DataTables of a security set. SecuritySetGetAsDataSet writes
    ''' tables under them, and the import methods and SecuritySetVersionGet look them up by the same
    ''' names, so export and import must keep using identical values.
    ''' </summary>
    Public Const SECURITY_SET_OBJECT_DATATABLE_NAME As String = "ObjectSecurity"
    Public Const SECURITY_SET_GROUP_DATATABLE_NAME As String = "ObjectSecurityGroup"
    Public Const SECURITY_SET_MAP_DATATABLE_NAME As String = "ObjectSecurityMap"
    Public Const SECURITY_SET_VERSION_DATATABLE_NAME As String = "SecuritySetVersion"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, and DeleteRecord puts it into its message
    ''' when no id is given.
    ''' </summary>
    Public Const ClassNameToText As String = "Object Security"
    Public Const TABLE_NAME As String = "[Core].[ObjectSecurity]"
    Public Const DISPLAY_FIELDNAME As String = "ObjectSecurityName"
    ''' <summary>
    ''' Default listing query with columns aliased to spaced headings for display. ListAsDataTable
    ''' pairs it with LIST_SQL_ORDER_BY only when OptionalStringArgument is empty.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ObjectSecurityId, ObjectSecurityName AS [Object Security Name], AssemblyName AS [Assembly Name], ParentName AS [Parent Name], ParentTypeName AS [Parent Type Name], ChildName AS [Child Name], ChildTypeName AS [Child Type Name], KeyName AS [Key Name], IsProtected AS [Is Protected], InheritingName AS [Inheriting Name] FROM [Core].[ObjectSecurity]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ObjectSecurityName"
#End Region


    ''' <summary>
    ''' Maps a property of this class to the column a filter expression must use. Only ID is
    ''' renamed, to ObjectSecurityId; every other supported property has a column of the same name.
    ''' Computed properties such as FullDescription or UniqueDescription have no column and reach
    ''' the NotSupportedException, so a filter built from them fails at once.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "ObjectSecurityId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "AssemblyName" : Return "AssemblyName"
            Case "ParentName" : Return "ParentName"
            Case "ParentTypeName" : Return "ParentTypeName"
            Case "ChildName" : Return "ChildName"
            Case "ChildTypeName" : Return "ChildTypeName"
            Case "KeyName" : Return "KeyName"
            Case "IsProtected" : Return "IsProtected"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "InheritingName" : Return "InheritingName"
            Case Else : Throw New NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' When True, CreateInsertDbCommand writes the current ID into the identity column instead of
    ''' letting the database assign one. Saving does not reset the flag, so it stays in force for
    ''' later inserts on this instance.
    ''' </summary>
    Public Property IdentityInsertOn As Boolean

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.ObjectSecurityName)
            ' The result joins AssemblyName, ParentName and ChildName, then appends KeyName and
            ' InheritingName, each behind a backslash, only when they are not empty;
            ' ObjectSecurityName is not part of it. Example: assembly Core, parent Orders, child
            ' Save, key K1 and no inheriting name give "Core, Orders, Save\K1".
            Dim s As String = Me.AssemblyName & ", " & Me.ParentName & ", " & Me.ChildName
            If Len(Me.KeyName) > 0 Then s &= "\" & Me.KeyName
            If Len(Me.InheritingName) > 0 Then s &= "\" & Me.InheritingName
            Return s
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both name the ObjectSecurityName column, while ValueMember and
    ''' PrimaryKeyFieldName name ObjectSecurityId, so bound lists show names and hand back ids.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ObjectSecurityId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ObjectSecurityId"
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
    ''' An id stored as DBNull reads back as 0, and the rest of the class treats 0 as no record:
    ''' OpenRecord refuses it, RecordData marks the object new for it, and Clone writes it. Setting
    ''' Nothing or DBNull stores DBNull, not 0.
    ''' </summary>
    Public Overrides Property [ID]() As Object
        Get
            If IsDBNull(mDataRow("ObjectSecurityId")) Then
                Return 0
            Else
                Return mDataRow("ObjectSecurityId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value IsNot Nothing AndAlso Not (IsDBNull(Value)) Then
                mDataRow("ObjectSecurityId") = Value
            Else
                mDataRow("ObjectSecurityId") = DBNull.Value
            End If
        End Set
    End Property


    <DisplayName("Name")>
    <StringLength(100)>
    <Required(ErrorMessage:="Name is required")>
    Public Property ObjectSecurityName As String
        Get
            ' The getters for the required text columns use CStr without a DBNull check. They rely
            ' on mDataTableInit giving these columns an empty-string default and on the setters,
            ' which store the result of Trim. Trimming means a value of only spaces is stored as
            ' an empty string and then fails ValidateRecord.
            Return CStr((mDataRow(DISPLAY_FIELDNAME)))
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)

        End Set
    End Property


    <DisplayName("Assembly Name")>
    <StringLength(100)>
    <Required(ErrorMessage:="Assembly Name is required")>
    Public Property AssemblyName As String
        Get
            Return CStr((mDataRow("AssemblyName")))
        End Get
        Set(ByVal Value As String)
            mDataRow("AssemblyName") = Trim(Value)

        End Set
    End Property


    <DisplayName("Parent Name")>
    <StringLength(100)>
    <Required(ErrorMessage:="Parent Name is required")>
    Public Property ParentName As String
        Get
            Return CStr((mDataRow("ParentName")))
        End Get
        Set(ByVal Value As String)
            mDataRow("ParentName") = Trim(Value)

        End Set
    End Property


    <DisplayName("Parent Type Name")>
    <StringLength(100)>
    <Required(ErrorMessage:="Parent Type Name is required")>
    Public Property ParentTypeName As String
        Get
            Return CStr((mDataRow("ParentTypeName")))
        End Get
        Set(ByVal Value As String)
            mDataRow("ParentTypeName") = Trim(Value)

        End Set
    End Property


    <DisplayName("Child Name")>
    <StringLength(100)>
    <Required(ErrorMessage:="Child Name is required")>
    Public Property ChildName As String
        Get
            Return CStr((mDataRow("ChildName")))
        End Get
        Set(ByVal Value As String)
            mDataRow("ChildName") = Trim(Value)

        End Set
    End Property


    <DisplayName("Child Type Name")>
    <StringLength(100)>
    <Required(ErrorMessage:="Child Type Name is required")>
    Public Property ChildTypeName As String
        Get
            Return CStr((mDataRow("ChildTypeName")))
        End Get
        Set(ByVal Value As String)
            mDataRow("ChildTypeName") = Trim(Value)

        End Set
    End Property


    <DisplayName("Key Name")>
    <StringLength(100)>
    Public Property KeyName As String
        Get
            ' Unlike the other text getters, this one maps DBNull to String.Empty, because the
            ' KeyName column defaults to DBNull. UniqueDescription and FullDescription therefore
            ' see an empty key and leave it out.
            If IsDBNull(mDataRow("KeyName")) Then
                Return String.Empty
            Else
                Return CStr((mDataRow("KeyName")))
            End If
        End Get
        Set(ByVal Value As String)
            mDataRow("KeyName") = Trim(Value)

        End Set
    End Property


    <DisplayName("Is Protected")>
    <UIHint("CheckBox")>
    <DefaultValue(False)>
    Public Property IsProtected As Boolean
        Get
            ' Defaults to False in the DataTable. SecurityObjectsAddIfMissing sets it to True on
            ' every object it inserts.
            Return CBool((mDataRow("IsProtected")))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("IsProtected") = Value

        End Set
    End Property


    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' Only AddNew sets this value, to the local time, and it is not among the insert or
            ' update parameters. A DBNull column reads as Nothing, which for a Date is
            ' Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Holds the row version the database returned on the last open or save. An update
            ' sends it back in its WHERE clause and IsTimeStampCurrent compares it, so a stale
            ' value makes the next update affect no rows and fail.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value

        End Set
    End Property


    <DisplayName("Inheriting Name")>
    <StringLength(100)>
    Public Property InheritingName As String
        Get
            ' No DBNull check here; the getter relies on the empty-string default that
            ' mDataTableInit gives this column.
            Return CStr((mDataRow("InheritingName")))
        End Get
        Set(ByVal Value As String)
            mDataRow("InheritingName") = Trim(Value)

        End Set
    End Property

    Public Overrides Sub AddNew()
        ' mbIsNew makes the next SaveRecord insert instead of update, and OldId 0 keeps any
        ' earlier id out of the update WHERE clause. CreateDataRow replaces the row, so values of
        ' the previous record are dropped. CreatedDateTime is stamped here, but the insert does
        ' not send it.
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now

    End Sub


    Public Overrides Sub Clone()
        ' Keeps every field of the current row but zeroes the id and marks the object new, so the
        ' next SaveRecord inserts a copy under a new identity. ConcurTimeStamp is left as it is,
        ' and because the timestamp parameter is output-only on insert, the old value is not sent.
        mbIsNew = True
        Me.OldId = 0
        mDataRow("ObjectSecurityId") = 0
    End Sub


    Public Overrides Function RecordExists(ByVal filterArgs As Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
        ' DBNull means no id and returns False without a query. Any other value goes through CInt,
        ' so a non-numeric string raises InvalidCastException.
        If Not (IsDBNull(Value)) Then
            Dim filterArgs As New ObjectSecurity.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(Value)
            End With
            Return Me.RecordExists(filterArgs)
        Else
            Return False
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A separate instance on the same sysArgs and transaction is built only for its
        ' mDataTable, whose NewRow carries the column defaults. That blank row and the twelve
        ' FieldNames are handed to the base InitDataRow together with dataRow.
        Dim datObject As New ObjectSecurity(mSysArgs, mDbTransaction)
        Dim blankDataRow As System.Data.DataRow = datObject.mDataTable.NewRow

        MyBase.InitDataRow(dataRow, blankDataRow, ObjectSecurity.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Returns the id of the record whose code matches value. SecurityMapsAddIfMissing calls it
        ' with an ObjectSecurityName and treats 0 as not found.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' Returns the same twelve names, in the same order, as the columns of mDataTableInit and
        ' GetOpenRecordSelect.
        Return ObjectSecurity.FieldNames.ToArray
    End Function
    'public flager methods
    Public Overrides Function OpenRecord(ByVal value As Object) As Interfaces.IMethodResult
        ' An id of 0 fails here without reaching the database. Because of CInt, a non-numeric
        ' value throws InvalidCastException instead of returning a failed result.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New ObjectSecurity.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Interfaces.IFilterArguments) As Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on the name alone. ValidateRecordUsingDatabase keeps names unique among saved
    ''' records, so the name identifies a single record.
    ''' </summary>
    Public Function OpenRecordByObjectSecurityName(ByVal objectSecurityName As String) As Interfaces.IMethodResult
        Dim filterArgs As New ObjectSecurity.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ObjectSecurityName() = objectSecurityName
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)

    End Function


    ''' <summary>
    ''' Uses the same name-only filter as OpenRecordByObjectSecurityName but only reports whether a
    ''' row exists.
    ''' </summary>
    Public Function RecordExistsForObjectSecurityName(ByVal objectSecurityName As String) As Boolean
        Dim filterArgs As New ObjectSecurity.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ObjectSecurityName() = objectSecurityName
        End With
        Return Me.RecordExists(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As Interfaces.IMethodResult
        Return MyBase.SaveRecord()

    End Function


    ''' <summary>
    ''' App and Service clients hand the save to DalvaVanProvider and skip local validation, the
    ''' change check and the audit. The other clients validate, skip saving when nothing
    ''' changed, and then run the insert or update here.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Interfaces.IMethodResult
        Dim saveMethodResult As New MethodResult
        ' The action is fixed before saving because mbIsNew is cleared after a successful insert.
        ' Both the audit and the broadcast must still report Add for a record that was new.
        Dim rs As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            rs = IObjectEvents.zalbeRexAction.Add
        Else
            rs = IObjectEvents.zalbeRexAction.Update
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.App, ISystemArguments.ClientTypeIndex.Service
                Dim jsonMethodResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, jsonMethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        ' This branch broadcasts Me.ID as it stands after the provider save; ID,
                        ' OldId and mbIsNew are not updated locally here.
                        Me.Broadcast(rs, Me.ID)
                    End If
                    jsonMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    jsonMethodResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return jsonMethodResult

            Case Else

                ' Cleared first so that only a concurrency failure during this save leaves it
                ' True.
                Me.ReOpenRequired = False
                ' Field checks and database checks collect into one list. The caller gets every
                ' problem at once, and nothing is written if any is found.
                Dim errors = Me.ValidateRecord
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)

                ElseIf Not Me.HasChanges Then
                    'if no changes then no need to save record
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                End If

                Try

                    ' SaveRecordDbCommandCreate chooses insert or update from mbIsNew and adds all
                    ' parameters. The Using block disposes the command on every exit, including
                    ' the early concurrency return.
                    Using dbCmnd As DbCommand = Me.SaveRecordDbCommandCreate(Me.mDb, mbIsNew)

                        ' Zero rows affected means the update's WHERE on id and timestamp matched
                        ' nothing, so another save changed or removed the row after it was read.
                        ' ReOpenRequired tells the caller to reload before retrying, and the row
                        ' keeps its unsaved values.
                        If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmnd) = 0 Then
                            Me.ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.FailConcurrencyOld)
                        End If

                        If mbIsNew Then
                            ' For inserts the new id comes from the ReturnId output parameter.
                            ' SCOPE_IDENTITY fills it, or, with IdentityInsertOn, the id that was
                            ' sent.
                            mDataRow("ObjectSecurityId") = CInt(mDb.GetParameterValue(dbCmnd, "ReturnId"))
                        End If

                        ' Storing the returned row version is what lets the next update on this
                        ' instance pass the timestamp check.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCmnd, "ConcurTimeStamp")


                        Me.SaveRecordAudit(rs)
                        ' The audit runs while the DataRow still holds both original and proposed
                        ' versions. AcceptChanges then makes the saved values the originals and
                        ' returns the row state to Unchanged.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Me.Broadcast(rs, Me.ID)
                        End If

                        ' OldId now follows the saved id, so later updates target this row, and
                        ' clearing mbIsNew turns the next save into an update.
                        Me.OldId = Me.ID
                        mbIsNew = False
                        saveMethodResult.Result = IMethodResult.MethodResultStatus.Success
                    End Using

                Catch ex As Exception
                    ' Any exception from building or running the command, the audit or the
                    ' broadcast comes back as an error result instead of propagating.
                    saveMethodResult = New MethodResult("Error Saving Object Security", ex)

                End Try
                Return saveMethodResult
        End Select


    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As Interfaces.IMethodResult
        ' Checked-list saving is not offered for this type, so every call throws a SystemException
        ' naming the type.
        Throw New SystemException("SaveCheckedListData not supported for " & GetTypeName())

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges

        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim dbCmd As DbCommand = Nothing
        Dim sb As New StringBuilder()

        ' The command type follows mbIsNew, while bIsInsert only sets the direction of the
        ' timestamp parameter. SaveRecord passes mbIsNew, so the two agree on that path.
        If mbIsNew Then
            dbCmd = Me.CreateInsertDbCommand(MyDb)
        Else
            dbCmd = Me.CreateUpdateDbCommand(MyDb)
        End If

        Me.SaveRecordDbCommandCreateAddParameters(MyDb, dbCmd, bIsInsert)

        Return dbCmd
    End Function

    Protected Overloads Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sqlCommand As New StringBuilder
        ' With IdentityInsertOn the batch turns IDENTITY_INSERT on, names ObjectSecurityId in the
        ' column list and turns it off again at the end. SQL Server accepts an explicit value in
        ' an identity column only while that setting is on.
        If Me.IdentityInsertOn Then sqlCommand.AppendLine("SET IDENTITY_INSERT [Core].[ObjectSecurity] ON;")

        sqlCommand.Append("INSERT INTO [Core].[ObjectSecurity](")
        If Me.IdentityInsertOn Then sqlCommand.Append("ObjectSecurityId,")
        sqlCommand.Append(DISPLAY_FIELDNAME)
        sqlCommand.Append(", AssemblyName")
        sqlCommand.Append(", ParentName")
        sqlCommand.Append(", ParentTypeName")
        sqlCommand.Append(", ChildName")
        sqlCommand.Append(", ChildTypeName")
        sqlCommand.Append(", KeyName")
        sqlCommand.Append(", IsProtected")
        sqlCommand.Append(", InheritingName")

        sqlCommand.Append(") VALUES(")
        If Me.IdentityInsertOn Then sqlCommand.Append(" @WhereId,")
        sqlCommand.Append(" @ObjectSecurityName")
        sqlCommand.Append(", @AssemblyName")
        sqlCommand.Append(", @ParentName")
        sqlCommand.Append(", @ParentTypeName")
        sqlCommand.Append(", @ChildName")
        sqlCommand.Append(", @ChildTypeName")
        sqlCommand.Append(", @KeyName")
        sqlCommand.Append(", @IsProtected")
        sqlCommand.Append(", @InheritingName")

        If Me.IdentityInsertOn Then
            ' The trailing SELECT fills the ReturnId and ConcurTimeStamp output parameters from
            ' the row just written. Example: with IdentityInsertOn and ID 42, 42 is inserted and
            ' returned as ReturnId; without it, SCOPE_IDENTITY supplies the id the database
            ' generated in this scope.
            sqlCommand.Append("); SELECT @ReturnId = @WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ObjectSecurity] WHERE ObjectSecurityId= @WhereId")
            sqlCommand.AppendLine(" ; SET IDENTITY_INSERT [Core].[ObjectSecurity] OFF;")
        Else
            sqlCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ObjectSecurity] WHERE ObjectSecurityId= SCOPE_IDENTITY()")
        End If

        Dim dbCmd As DbCommand = myDb.GetSqlStringCommand(sqlCommand.ToString)
        If Me.IdentityInsertOn Then
            ' Only the identity-insert SQL uses @WhereId. SaveRecordDbCommandCreateAddParameters
            ' binds all other placeholders.
            myDb.AddInParameter(dbCmd, "@WhereId", DbType.Int32, Me.ID)
        End If

        Return dbCmd
    End Function

    Protected Overloads Overrides Function CreateUpdateDbCommand(ByVal MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        'create sql update command for the parameters

        Dim sqlCommand As New StringBuilder
        sqlCommand.Append("UPDATE [Core].[ObjectSecurity] SET ")
        ' The inherited SaveRecordUpdateSQLGet supplies the SET list. Its placeholders need
        ' matching parameters from SaveRecordDbCommandCreateAddParameters.
        sqlCommand.Append(Me.SaveRecordUpdateSQLGet)

        ' The row is found by OldId and the timestamp read with it. An edit that changes ID still
        ' updates the row that was opened, while a row changed elsewhere is left untouched and
        ' shows up as zero affected rows.
        sqlCommand.Append(" WHERE ObjectSecurityId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sqlCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ObjectSecurity] WHERE ObjectSecurityId=@WhereId")

        Dim dbCmd As DbCommand = MyDb.GetSqlStringCommand(sqlCommand.ToString)
        MyDb.AddInParameter(dbCmd, "WhereId", DbType.Int32, Me.OldId)
        sqlCommand = Nothing

        Return dbCmd
    End Function


    ''' <summary>
    ''' Binds the current row's values to the names used by both the insert and the update SQL. Text
    ''' goes as AnsiString, and only KeyName has a branch that can send DBNull.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal MyDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        'add parameters for sql insert and update commands

        '@ObjectSecurityName,
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.AnsiString, Me.ObjectSecurityName)

        '@AssemblyName,
        MyDb.AddInParameter(MyDbCommand, "AssemblyName", DbType.AnsiString, Me.AssemblyName)
        '@ParentName,
        MyDb.AddInParameter(MyDbCommand, "ParentName", DbType.AnsiString, Me.ParentName)
        '@ParentTypeName,
        MyDb.AddInParameter(MyDbCommand, "ParentTypeName", DbType.AnsiString, Me.ParentTypeName)
        '@ChildName,
        MyDb.AddInParameter(MyDbCommand, "ChildName", DbType.AnsiString, Me.ChildName)
        '@ChildTypeName,
        MyDb.AddInParameter(MyDbCommand, "ChildTypeName", DbType.AnsiString, Me.ChildTypeName)
        '@KeyName,
        If Me.KeyName Is Nothing OrElse IsDBNull(Me.KeyName) Then
            ' This branch runs only for a Nothing key; an empty key is sent as an empty string.
            MyDb.AddInParameter(MyDbCommand, "KeyName", DbType.AnsiString, DBNull.Value)
        Else
            MyDb.AddInParameter(MyDbCommand, "KeyName", DbType.AnsiString, Me.KeyName)
        End If
        '@IsProtected,
        MyDb.AddInParameter(MyDbCommand, "IsProtected", DbType.Boolean, Me.IsProtected)

        MyDb.AddInParameter(MyDbCommand, "InheritingName", DbType.AnsiString, Me.InheritingName)

        ' The cast requires the Database to produce SqlClient commands; any other command type
        ' raises InvalidCastException here.
        Dim parm As SqlParameter = CType(MyDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is output-only and returns the new row's version. On update it
        ' is input for the WHERE comparison and output for the version after the change.
        If bIsInsert Then
            parm.Direction = ParameterDirection.Output
        Else
            parm.Direction = ParameterDirection.InputOutput
            parm.Value = Me.ConcurTimeStamp
        End If

        ' Inserts read ReturnId back. Updates also fill it, from @WhereId.
        MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub


    ''' <summary>
    ''' Checks only the six required text columns, each for Nothing or empty. KeyName and
    ''' InheritingName may be empty, and the 100-character limits in the attributes are not checked
    ''' here. An empty list means the record passed.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.ObjectSecurityName) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
        End If
        If String.IsNullOrEmpty(Me.AssemblyName) Then
            errors.Add(New ValidateRecordResult("AssemblyName", "Assembly Name must be specified."))
        End If
        If String.IsNullOrEmpty(Me.ParentName) Then
            errors.Add(New ValidateRecordResult("ParentName", "Parent Name must be specified."))
        End If
        If String.IsNullOrEmpty(Me.ParentTypeName) Then
            errors.Add(New ValidateRecordResult("ParentTypeName", "Parent Type Name must be specified."))
        End If
        If String.IsNullOrEmpty(Me.ChildName) Then
            errors.Add(New ValidateRecordResult("ChildName", "Child Name must be specified."))
        End If
        If String.IsNullOrEmpty(Me.ChildTypeName) Then
            errors.Add(New ValidateRecordResult("ChildTypeName", "Child Type Name must be specified."))
        End If

        Return errors

    End Function


    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' The record's own ID is excluded from the name check, so resaving a record under its own
        ' name passes.
        If Me.ValueAlreadyExists(DISPLAY_FIELDNAME, DbType.String, Me.ObjectSecurityName, Me.ID) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Name already exists. "))
        End If
        ' A stale timestamp is reported as a validation error before any SQL runs, in addition to
        ' the zero-rows check in SaveRecord.
        If Me.IsTimeStampCurrent Then
            'all good
        Else
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", Me.ConcurrencyErrorMessage))
        End If
        ' AssemblyName, ParentName, ChildName, KeyName and InheritingName together form the
        ' record's identity, and the "<>" operator on Id leaves the record itself out. Example:
        ' saving record 7 with the same five values as record 9 matches 9 and adds "Record already
        ' exists". ParentTypeName and ChildTypeName play no part.
        Dim filterArgs As New ObjectSecurity.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .AssemblyName() = Me.AssemblyName
            .ParentName() = Me.ParentName
            .ChildName() = Me.ChildName
            .KeyName() = Me.KeyName
            .InheritingName() = Me.InheritingName
            .Id("<>") = CInt(Me.ID)

        End With
        If Me.RecordExists(filterArgs) Then
            errors.Add(New ValidateRecordResult("ObjectSecurityId", "Record already exists."))

        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' Builds an id-plus-timestamp filter and lets the base method decide whether a row with
        ' both values still exists.
        Dim filterArgs As New ObjectSecurity.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(Me.ID)
            .ConcurTimeStamp() = Me.ConcurTimeStamp

        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function


    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Interfaces.IMethodResult
        Dim rs As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Delete
        ' Equals against a boxed Integer zero matches only an Integer 0. A zero of another numeric
        ' type passes this check; on the local path OpenRecord then rejects it after CInt.
        If value.Equals(CObj(0)) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where ObjectSecurityId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.App, ISystemArguments.ClientTypeIndex.Service
                Dim deleteResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, deleteResult.ErrorMessage) Then
                    ' The broadcast carries the requested value as the id, since this branch does
                    ' not load the record.
                    If broadCastEvents Then Me.Broadcast(rs, value)
                    deleteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    deleteResult.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return deleteResult

            Case Else

                Dim deleteResult As Interfaces.IMethodResult

                Try
                    ' Opening first proves the record exists and loads it into this instance. The
                    ' audit and broadcast after the delete then act on the deleted row's values.
                    deleteResult = Me.OpenRecord(value)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult
                    End If

                    ' True is passed for ignoreWarnings whatever the caller asked, so in this
                    ' branch only errors from DeleteRecordOK stop the delete.
                    deleteResult = Me.DeleteRecordOK(value, True)
                    If Not deleteResult.Result = Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult
                    End If

                    'delete child records before deleting the parent
                    deleteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then Return deleteResult

                    Dim filterArgs As New ObjectSecurity.FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' The delete command filters on the id alone, without the timestamp, and its
                    ' affected-row count is not checked.
                    Using dbCmd As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                    End Using

                    ' RecordIsDeleted is set as soon as the DELETE has run, before the audit and
                    ' the broadcast.
                    Me.RecordIsDeleted = True

                    Me.DeleteRecordAudit()

                    If broadCastEvents Then
                        Me.Broadcast(rs, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)


                Catch ex As Exception
                    ' A SqlException with this Number is turned into the foreign key
                    ' message; every other exception gets the generic message.
                    If TypeOf (ex) Is SqlException Then
                        If CType(ex, SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Object Security' Record: " & ex.Message, ex)
                End Try

        End Select


    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Interfaces.IMethodResult

        ' Starts from a Fail result. On the provider path the provider's Boolean answer sets
        ' Success or Fail.
        Dim deleteEval As New MethodResult(IMethodResult.MethodResultStatus.Fail)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.App, ISystemArguments.ClientTypeIndex.Service

                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, deleteEval.ErrorMessage, deleteEval.WarningMessage, ignoreWarnings) Then
                    deleteEval.Result = IMethodResult.MethodResultStatus.Success
                Else
                    deleteEval.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return deleteEval

            Case Else

                ' Precedence on the local path: an error message always blocks; otherwise
                ' ignoreWarnings returns Success; otherwise a warning message returns the Fail
                ' result. With neither message the result becomes Success.
                If Len(deleteEval.ErrorMessage) > 0 Then
                    Return deleteEval
                End If
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If
                If Len(deleteEval.WarningMessage) > 0 Then
                    Return deleteEval
                End If

                deleteEval.Result = IMethodResult.MethodResultStatus.Success
                Return deleteEval

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Interfaces.IMethodResult
        ' A fresh instance on mSysArgs, without this instance's transaction, is handed to the base
        ' routine for the per-id deletes.
        Dim datObjects As New ObjectSecurity(mSysArgs)
        Return Me.DeleteRecordsByIds(datObjects, ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Interfaces.IMethodResult
        ' An empty filter matches every row. Events are not broadcast and warnings are not
        ' ignored.
        Dim filterArgs As New ObjectSecurity.FilterArguments()
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function


    ''' <summary>
    ''' No child tables are handled for this type, so the result is always Success. DeleteRecord
    ''' still calls this before removing the row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Interfaces.IMethodResult
        Try
            'no children so no action required
            Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Object Security", ex)
        End Try

    End Function

    Public Function ListUniqueParentsAsDataTable() As DataTable
        Dim filterArgs As New ObjectSecurity.FilterArguments
        ' "v3" makes ListAsDataTable return a single ParentName column grouped and ordered by
        ' ParentName, so each parent appears once. Example: rows with parents A, B, A give two
        ' rows, A and B.
        filterArgs.OptionalStringArgument = "v3"
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDataTableByParent(ByVal parentName As String) As DataTable
        'create filter arguments
        Dim filterArgs As New ObjectSecurity.FilterArguments
        With filterArgs
            ' An empty parentName leaves the filter empty and lists every row. A Nothing
            ' parentName throws NullReferenceException on Length.
            If parentName.Length > 0 Then
                .ParentName() = parentName
            End If
        End With

        'return the result of listing 
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ObjectSecuritys() As IQueryable(Of ObjectSecurity)
        ' An empty filter returns every record.
        Return Me.ObjectSecuritys(New ObjectSecurity.FilterArguments())
    End Function

    ''' <summary>
    ''' This always goes through DalvaVanProvider, whatever the client type.
    ''' </summary>
    Private Function ObjectSecuritys(ByVal filterArgs As IFilterArguments) As IQueryable(Of ObjectSecurity)
        ' Each row is wrapped in an ObjectSecurity that shares this instance's sysArgs and
        ' transaction. The list becomes an array before AsQueryable, so LINQ applied to the result
        ' runs in memory over the loaded objects, not as SQL.
        Dim objList As New List(Of ObjectSecurity)

        Dim datTable As DataTable
        Dim datObject As ObjectSecurity
        Dim sqlSelect As String = "SELECT  ObjectSecurityId, ObjectSecurityName, AssemblyName, ParentName, ParentTypeName, ChildName, ChildTypeName, KeyName, IsProtected, CreatedDateTime, ConcurTimeStamp, InheritingName FROM [Core].[ObjectSecurity]"
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim sqlOrderBy As String = ""


        Try
            datTable = Me.mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, sqlSelect, filterArgs, sqlOrderBy)
            For Each dr As DataRow In datTable.Rows
                datObject = New ObjectSecurity(Me.mSysArgs, Me.mDbTransaction)
                datObject.OpenRecordByDataRow(dr)
                objList.Add(datObject)
            Next

            Return objList.ToArray.AsQueryable

        Catch ex As Exception
            Throw ex
        End Try


    End Function


    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New ObjectSecurity.FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Interfaces.IFilterArguments) As DataTable
        ' App and Service clients get the provider's table for the same filter,
        ' OptionalStringArgument included.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.App, ISystemArguments.ClientTypeIndex.Service

                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim sqlSelect As String
                Dim sqlOrderBy As String
                Dim sqlGroupBy As String
                Dim sqlWhere As String
                ' OptionalStringArgument picks the query shape: empty uses LIST_SQL with display
                ' headings ordered by name; "v2" returns raw column names unordered; "v3" returns
                ' distinct ParentName values; any other value throws SystemException. A Nothing
                ' value also matches the empty case, because Visual Basic string comparison treats
                ' Nothing as an empty string.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case "v2"
                        sqlSelect = "SELECT ObjectSecurityId, ObjectSecurityName, AssemblyName, ParentName, ChildName, KeyName, InheritingName, ParentTypeName, ChildTypeName FROM [Core].[ObjectSecurity]"
                        sqlOrderBy = ""
                        sqlGroupBy = ""
                    Case "v3"
                        sqlSelect = "SELECT ParentName FROM [Core].[ObjectSecurity]"
                        sqlOrderBy = "ORDER BY ParentName"
                        sqlGroupBy = "GROUP BY ParentName"
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The filter's WHERE clause applies to every shape, so a ParentName filter also
                ' narrows the "v3" parent list.
                sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

                Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
                End Using

        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New ObjectSecurity.FilterArguments())
    End Function

    ''' <summary>
    ''' Returns two columns, Id and Name, ordered by name for binding to a combo box. Only an empty
    ''' OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Interfaces.IFilterArguments) As DataTable
        Dim strSQL As String = ""
        'create sql string command
        Dim sqlSelect As String
        Dim sqlOrderBy As String = ""
        Dim sqlGroupBy As String
        Dim sqlWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""
                sqlSelect = "SELECT  [Core].[ObjectSecurity].ObjectSecurityId AS [Id], [Core].[ObjectSecurity].ObjectSecurityName AS [Name] FROM [Core].[ObjectSecurity]"
                sqlOrderBy = " ORDER BY [Core].[ObjectSecurity].ObjectSecurityName ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
    End Function

    ''' <summary>
    ''' Uniqueness within the fetched table is judged on ObjectSecurityName alone, matching the name
    ''' rule enforced on save.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim arySQLFields(0) As String
        arySQLFields(0) = DISPLAY_FIELDNAME
        Return Data.IsRecordUniqueInDataTable(datTable, row, arySQLFields)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Interfaces.IFilterArguments) As Object
        Dim sqlOrderBy As String = ""
        ' Sorts by name, then assembly, parent, child and key.
        sqlOrderBy = " ORDER BY  [Core].[ObjectSecurity].[ObjectSecurityName] ASC, [Core].[ObjectSecurity].[AssemblyName] ASC, [Core].[ObjectSecurity].[ParentName] ASC, [Core].[ObjectSecurity].[ChildName] ASC, [Core].[ObjectSecurity].[KeyName] ASC"
        Return Me.FetchList(filterArgs, sqlOrderBy)

    End Function


    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySQL As String) As Object
        ' A Nothing filter is replaced with an empty one, so the whole table is fetched.
        If filterArgs Is Nothing Then
            filterArgs = New ObjectSecurity.FilterArguments()
        End If

        Dim sqlSelect As String
        Dim sqlWhere As String
        Dim sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The Usage column counts, through a correlated subquery, the ObjectSecurityMap
                ' rows that point at each record. Example: a record referenced by three map rows
                ' shows 3, and one never mapped shows 0.
                sqlSelect = "SELECT ObjectSecurityId AS Id, ObjectSecurityName AS Name, AssemblyName AS [Assembly Name], ParentName AS [Parent Name], ParentTypeName AS [Parent Type Name], ChildName AS [Child Name], ChildTypeName AS [Child Type Name], KeyName AS [Key Name], ConcurTimeStamp AS [Concur Time Stamp], InheritingName AS [Inheriting Name], (SELECT        COUNT(ObjectSecurityMapId) AS Tally FROM Core.ObjectSecurityMap WHERE (ObjectSecurityId = Core.ObjectSecurity.ObjectSecurityId)) AS Usage FROM Core.ObjectSecurity"
                sqlGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, sqlSelect, sqlWhere, orderBySQL, sqlGroupBy)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Interfaces.IFilterArguments) As DataSet
        ' Only provider clients can fetch data sets. On the local path no fetch name is defined,
        ' so every name throws a SystemException naming it and the type.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.App, ISystemArguments.ClientTypeIndex.Service
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)

                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        ' No operation is defined on the local path. The method returns False and writes the
        ' reason to errmsg instead of throwing.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.App, ISystemArguments.ClientTypeIndex.Service
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False

                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errmsg As String) As Boolean
        ' Follows the same rule as the string overload, for a DataSet payload.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.App, ISystemArguments.ClientTypeIndex.Service
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False

                End Select

        End Select

    End Function

    Public Function ListAsObjectSecuritys() As List(Of ObjectSecurity)
        ' Passes a Nothing filter, so the private overload asks the provider for all rows. The
        ' result is a List rather than an IQueryable.
        Return Me.ListAsObjectSecuritys(Nothing)
    End Function

    Private Function ListAsObjectSecuritys(ByVal filterArgs As IFilterArguments) As List(Of ObjectSecurity)
        Dim objList As New List(Of ObjectSecurity)

        Dim datTable As DataTable
        Dim datObject As ObjectSecurity
        Dim sqlSelect As String = "SELECT  ObjectSecurityId, ObjectSecurityName, AssemblyName, ParentName, ParentTypeName, ChildName, ChildTypeName, KeyName, IsProtected, CreatedDateTime, ConcurTimeStamp, InheritingName FROM [Core].[ObjectSecurity]"
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim sqlOrderBy As String = ""
        Try

            ' Like ObjectSecuritys, this goes through DalvaVanProvider for every client type and
            ' wraps each row in a new object sharing sysArgs and transaction.
            datTable = Me.mSysArgs.DalvaVanProvider.ExecuteDataTable(Me, sqlSelect, filterArgs, sqlOrderBy)
            For Each dr As DataRow In datTable.Rows
                datObject = New ObjectSecurity(Me.mSysArgs, Me.mDbTransaction)
                datObject.OpenRecordByDataRow(dr)
                objList.Add(datObject)
            Next

            Return objList
        Catch ex As Exception
            Throw ex
        End Try


    End Function


    ''' <summary>
    ''' The parameterless and transaction-only constructors call the base constructor directly and
    ''' skip NewCommon. On those instances this class does not set ClassNameAsWords or
    ''' UsesDeletedDate.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me.NewCommon(sysArgs, Nothing)

    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)

    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        Me.NewCommon(sysArgs, transaction)

    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Runs the base setup first, then sets the words used in messages and turns
        ' UsesDeletedDate off for this type.
        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = ClassNameToText

        Me.UsesDeletedDate = False

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' The column list equals that of mDataTableInit and FieldNames, so a row opened through
        ' this select fills every column the properties read.
        Return "SELECT  ObjectSecurityId, ObjectSecurityName, AssemblyName, ParentName, ParentTypeName, ChildName, ChildTypeName, KeyName, IsProtected, CreatedDateTime, ConcurTimeStamp, InheritingName FROM [Core].[ObjectSecurity]"
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' Converts the whole row to a dictionary for transport.
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Setting makes sure a row exists, copies the dictionary into it, then derives OldId
            ' and the new flag from the copied id. Example: ObjectSecurityId 15 gives OldId 15 and
            ' an update on the next save, while 0 gives an insert. A DBNull id makes CInt throw
            ' InvalidCastException.
            If Me.mDataRow Is Nothing Then Me.NewData()
            Data.RecordDataToDataRow(value, Me.mDataRow)
            Me.OldId = Me.ID
            Me.mbIsNew = (CInt(Me.mDataRow("ObjectSecurityId")) = 0)
        End Set
    End Property


    Protected Overrides Sub mDataTableInit()
        ' Defines the twelve in-memory columns and their defaults. Text columns start empty,
        ' KeyName and ConcurTimeStamp start as DBNull, IsProtected starts False, and
        ' CreatedDateTime has no default until AddNew sets it. The property getters depend on
        ' these defaults. A column added here also needs a property, a save parameter, entries in
        ' the select lists and an entry in FieldNames.
        Me.mDataTable = New DataTable
        With Me.mDataTable
            Dim col As DataColumn
            col = New DataColumn("ObjectSecurityId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("AssemblyName", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("ParentName", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("ParentTypeName", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("ChildName", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("ChildTypeName", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("KeyName", GetType(System.String))
            col.DefaultValue = System.DBNull.Value
            .Columns.Add(col)
            col = New DataColumn("IsProtected", GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = System.DBNull.Value
            .Columns.Add(col)
            col = New DataColumn("InheritingName", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
        End With
    End Sub


    Public Function OpenRecordByAssemblyParentAndChild(ByVal assemblyName As String, ByVal parentName As String, ByVal childName As String, ByVal keyName As String, ByVal inheritingName As String) As IMethodResult

        ' Looks up a record by the same five columns that ValidateRecordUsingDatabase keeps
        ' unique, so at most one saved record matches. SecurityObjectsAddIfMissing uses it to find
        ' an imported object in this database.
        Dim filterArgs As New ObjectSecurity.FilterArguments()
        With filterArgs
            .AssemblyName() = assemblyName
            .ParentName() = parentName
            .ChildName() = childName
            .KeyName() = keyName
            .InheritingName() = inheritingName

        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)


    End Function

    Public ReadOnly Property FullDescription() As String
        Get
            'this description is used to search and select components when adding a Object Security Record to a Security Group.
            Dim desc As String = Me.ObjectSecurityName & "." & Me.ParentName & "." & Me.ChildName

            ' The inheriting name is joined before the key, and the key goes in brackets. Example:
            ' name Edit, parent Orders, child Save, no inheriting name and key K1 give
            ' "Edit.Orders.Save [K1]".
            If Len(Me.InheritingName) > 0 Then
                desc = desc & "." & Me.InheritingName
            End If

            If Len(Me.KeyName) > 0 Then
                desc = desc & " [" & Me.KeyName & "]"
            End If

            Return desc
        End Get


    End Property

    Public Sub SecurityRecordsClearAll()
        'drop all child records affected by this table
        SecurityTableClear("[Core].[AppUserGroupToObjectSecurityGroup]")
        ' Empties four tables in a fixed order: the user-group links, the maps, the objects, then
        ' the groups. Each is a whole-table DELETE through the provider, with no audit or
        ' broadcast.
        SecurityTableClear("[Core].[ObjectSecurityMap]")
        SecurityTableClear(TABLE_NAME)
        SecurityTableClear("[Core].[ObjectSecurityGroup]")
    End Sub

    Private Sub SecurityTableClear(ByVal tableName As String)
        ' The table name is concatenated into the statement, so callers pass only fixed table
        ' names.
        mSysArgs.DalvaVanProvider.ExecuteNonQuery("DELETE FROM " & tableName)
    End Sub


    Public Sub SecurityObjectsAddIfMissing(ByRef MyDataSet As DataSet, ByRef MyErrors As Microsoft.VisualBasic.Collection)
        ' Imports the object rows of a security set, looking each up here by its five identity
        ' columns. A match keeps its local id, and its name is replaced and saved without
        ' broadcasting only when the file's name differs. No match inserts a new protected record.
        ' Save failures go into MyErrors and the loop continues, but any other open status throws
        ' ApplicationException and stops the import.
        Dim datTable As DataTable = MyDataSet.Tables(SECURITY_SET_OBJECT_DATATABLE_NAME)

        ' One instance is reused for every row; each open or AddNew loads a new row into it.
        Dim MySecurityObject As New ObjectSecurity(mSysArgs, mDbTransaction)
        Dim result As Interfaces.IMethodResult
        Dim id As Integer
        Dim objectSecurityName As String = ""
        Dim assemblyName As String = ""
        Dim parentName As String = ""
        Dim parentTypeName As String = ""
        Dim childName As String = ""
        Dim childTypeName As String = ""
        Dim keyName As String = ""
        Dim inheritingName As String = ""
        With MySecurityObject
            For Each dr As DataRow In datTable.Rows
                ' The file's ObjectSecurityId belongs to the source database and is not used for
                ' matching; matching uses the five identity columns.
                id = CInt(dr("ObjectSecurityId"))
                objectSecurityName = CStr(dr(DISPLAY_FIELDNAME))
                assemblyName = CStr(dr("AssemblyName"))
                parentName = CStr(dr("ParentName"))
                parentTypeName = CStr(dr("ParentTypeName"))
                childName = CStr(dr("ChildName"))
                childTypeName = CStr(dr("ChildTypeName"))
                keyName = CStr(dr("KeyName"))
                inheritingName = CStr(dr("InheritingName"))

                result = .OpenRecordByAssemblyParentAndChild(assemblyName, parentName, childName, keyName, inheritingName)
                Select Case result.Result
                    Case Interfaces.IMethodResult.MethodResultStatus.Success
                        'edit the record so that it has the name in the file
                        id = CInt(.ID)
                        If .ObjectSecurityName <> objectSecurityName Then
                            .ObjectSecurityName = objectSecurityName
                            result = .SaveRecord(False)
                            If result.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                                MyErrors.Add("Unable to update Object Security Record's Name of " & objectSecurityName & ". " & result.ErrorMessage)
                            End If
                        End If

                    Case Interfaces.IMethodResult.MethodResultStatus.NoRecord
                        ' add new record
                        .AddNew()
                        'calculated key
                        .ObjectSecurityName = objectSecurityName
                        .AssemblyName = assemblyName
                        .ParentName = parentName
                        .ParentTypeName = parentTypeName
                        .ChildName = childName
                        .ChildTypeName = childTypeName
                        .KeyName = keyName
                        .InheritingName = inheritingName
                        .IsProtected = True

                        result = .SaveRecord()
                        If result.Result = Interfaces.IMethodResult.MethodResultStatus.Success Then
                            id = CInt(.ID)
                        Else
                            MyErrors.Add("Unable to save Object Security Record. " & result.ErrorMessage)
                        End If

                    Case Else
                        Throw New ApplicationException("Error Adding Security Object, Failed to Open Record: " & result.ErrorMessage)
                End Select
            Next

        End With
    End Sub

    Private Sub SecurityTableAddToDataSet(ByRef MySecurityDataSet As DataSet, ByVal szTableName As String, ByVal szDataTableName As String)
        Dim szSQL As String = "Select * FROM " & szTableName
        Dim ds As DataSet = mSysArgs.DalvaVanProvider.ExecuteDataSet(szSQL)
        ' The first table of the provider's result is copied because a DataTable can belong to
        ' only one DataSet. Adding the original to MySecurityDataSet would raise an
        ' ArgumentException.
        Dim dt As DataTable = ds.Tables(0).Copy()
        dt.TableName = szDataTableName
        MySecurityDataSet.Tables.Add(dt)
    End Sub

    Public Sub SecurityGroupsAddIfMissing(ByRef MyDataSet As DataSet, ByRef MyErrors As Microsoft.VisualBasic.Collection)
        Dim bIsModule As Boolean
        Dim szGroup As String
        ' Imports group rows by name. An existing group is left unchanged, and a missing one is
        ' inserted with only its name and saved without broadcasting. Unlike object import, a
        ' failed open is recorded in MyErrors and the loop goes on.
        Dim datTable As DataTable = MyDataSet.Tables(SECURITY_SET_GROUP_DATATABLE_NAME)
        Dim iID As Integer

        Dim MySecurityGroup As New ObjectSecurityGroup(mSysArgs)
        Dim result As Interfaces.IMethodResult
        With MySecurityGroup
            For Each dr As DataRow In datTable.Rows
                iID = CInt(dr("ObjectSecurityGroupId"))
                szGroup = CStr(dr("ObjectSecurityGroupName"))
                result = .OpenRecordByObjectSecurityGroupName(szGroup)
                Select Case result.Result
                    Case Interfaces.IMethodResult.MethodResultStatus.Success
                        'edit the record so that it has the name in the file
                        iID = CInt(.ID)

                    Case Interfaces.IMethodResult.MethodResultStatus.NoRecord
                        ' add new record
                        .AddNew()
                        'calculated key
                        .ObjectSecurityGroupName = szGroup
                        result = .SaveRecord(False)
                        If result.Result = Interfaces.IMethodResult.MethodResultStatus.Success Then
                            iID = CInt(.ID)
                        Else
                            MyErrors.Add("Unable to save Object Security Group Record. " & result.ErrorMessage)
                        End If

                    Case Else
                        MyErrors.Add("Unable to Open Security Group '" & szGroup & "' : " & result.ErrorMessage)
                End Select
            Next

        End With
    End Sub

    Public Sub SecurityMapsAddIfMissing(ByVal objSecurityMap As ObjectSecurityMap, ByVal myObjectSecurityGroup As ObjectSecurityGroup, ByVal myObjectSecurity As ObjectSecurity, ByRef MyDataSet As DataSet, ByRef MyErrors As Microsoft.VisualBasic.Collection)
        'read all the map records in the data table - lookup the group and module names - then add/modify a map record for each
        'read all maps for a group matching the group name
        Dim securityMap As New ObjectSecurityMap(mSysArgs, mDbTransaction)
        Dim idGroup As Integer
        Dim idSecurityObject As Integer
        Dim propertyName As String = ""
        Dim result As Interfaces.IMethodResult

        Dim mapTable As DataTable = MyDataSet.Tables(SECURITY_SET_MAP_DATATABLE_NAME)
        Dim groupTable As DataTable = MyDataSet.Tables(SECURITY_SET_GROUP_DATATABLE_NAME)
        Dim objectTable As DataTable = MyDataSet.Tables(SECURITY_SET_OBJECT_DATATABLE_NAME)
        ' Column positions are resolved once, outside the loop, and used for every map row.
        Dim idxGroupId As Integer = mapTable.Columns.IndexOf("ObjectSecurityGroupId")
        Dim idxSecurityId As Integer = mapTable.Columns.IndexOf("ObjectSecurityId")

        With securityMap
            Dim szSecurityGroup As String
            Dim szSecurityName As String
            Dim aryDRGroups() As DataRow
            Dim aryDRSecurity() As DataRow
            For Each dr As DataRow In mapTable.Rows
                ' lookup the group and module names so that we can find the corresponding group and module ids in this database
                idGroup = CType(dr(idxGroupId), Integer)
                ' DataTable.Select filters the file's group table by the source id, and only the
                ' first match is used.
                aryDRGroups = groupTable.Select("ObjectSecurityGroupId='" & CStr(idGroup) & "'")
                If aryDRGroups.Length = 0 Then
                    Continue For
                End If
                szSecurityGroup = CStr(aryDRGroups(0)("ObjectSecurityGroupName"))
                ' GetIdByCode returns 0 when no local group has this name.
                idGroup = myObjectSecurityGroup.GetIdByCode(szSecurityGroup)
                If idGroup = 0 Then
                    MyErrors.Add("Unable to find security group record where name = " & szSecurityGroup & ".")
                    Continue For
                End If

                idSecurityObject = CType(dr(idxSecurityId), Integer)
                aryDRSecurity = objectTable.Select("ObjectSecurityId='" & CStr(idSecurityObject) & "'")
                If aryDRSecurity.Length = 0 Then
                    Continue For
                End If
                szSecurityName = CStr(aryDRSecurity(0)(DISPLAY_FIELDNAME))
                ' Objects are matched locally by name here, not by the five identity columns used
                ' when importing them, which relies on names being unique in this database.
                idSecurityObject = myObjectSecurity.GetIdByCode(szSecurityName)
                If idSecurityObject = 0 Then
                    MyErrors.Add("Unable to find security record where name = " & szSecurityName & ".")
                    Continue For
                End If

                If (idGroup = 0) Or (idSecurityObject = 0) Then
                    MyErrors.Add("Security Map Record Open/Save skipped.")
                    Continue For
                End If

                ' An existing map for the same group, object and property is left as it is; only
                ' missing ones are inserted.
                propertyName = CType(dr("PropertyName"), String)
                result = .OpenRecordByObjectIdGroupIdAndPropertyName(idGroup, idSecurityObject, propertyName)
                Select Case result.Result
                    Case Interfaces.IMethodResult.MethodResultStatus.Success
                        ' nothing to do for maps

                    Case Interfaces.IMethodResult.MethodResultStatus.NoRecord
                        ' add new record
                        .AddNew()
                        'calculated key
                        .ObjectSecurityGroupId = idGroup
                        .ObjectSecurityId = idSecurityObject
                        .PropertyName = propertyName
                        result = .SaveRecord(False)
                        If result.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                            MyErrors.Add("Unable to save Object Security Map Record. " & result.ErrorMessage)
                        End If

                    Case Else
                        MyErrors.Add("Error Opening Security Group : " & result.ErrorMessage)
                End Select
            Next

        End With
    End Sub


    Public Shared Function SecuritySetVersionGet(ByVal MyDataSet As DataSet) As Double
        ' Reads the first cell of the version table. A set without that table or with no rows
        ' throws instead of returning a default.
        Return CDbl(MyDataSet.Tables(SECURITY_SET_VERSION_DATATABLE_NAME).Rows(0)(0))

    End Function

    Private Function SecuritySetVersionTableCreate() As DataTable
        ' The version table holds one Double column and one row with the value 2.0, and
        ' SecuritySetGetAsDataSet adds it first to every exported set.
        Dim datTable As New DataTable(SECURITY_SET_VERSION_DATATABLE_NAME)
        Dim datColumn As DataColumn
        Dim dr As DataRow

        datColumn = New DataColumn("SetVersion", System.Type.GetType("System.Double"))
        datTable.Columns.Add(datColumn)
        dr = datTable.NewRow
        dr(0) = 2.0
        datTable.Rows.Add(dr)

        Return datTable

    End Function

    Public Function SecuritySetGetAsDataSet() As DataSet
        ' Exports the version table plus full copies of the object, group and map tables under the
        ' SECURITY_SET names, ids included. The import methods use those ids only to join rows
        ' within the set.
        Dim MySecurityDataSet As New DataSet
        MySecurityDataSet.Tables.Add(SecuritySetVersionTableCreate)
        'table: ObjectSecurity
        SecurityTableAddToDataSet(MySecurityDataSet, TABLE_NAME, SECURITY_SET_OBJECT_DATATABLE_NAME)

        'table: ObjectSecurityGroup
        SecurityTableAddToDataSet(MySecurityDataSet, "[Core].[ObjectSecurityGroup]", SECURITY_SET_GROUP_DATATABLE_NAME)

        'table: ObjectSecurityMap
        SecurityTableAddToDataSet(MySecurityDataSet, "[Core].[ObjectSecurityMap]", SECURITY_SET_MAP_DATATABLE_NAME)

        Return MySecurityDataSet
    End Function

    ''' <summary>
    ''' Each property stores a filter on one column of TABLE_NAME with the given operator, "=" by
    ''' default, and reading returns the stored value or the default shown.
    ''' Data.CreateWhereFromArrayList turns the stored filters into WHERE conditions, as
    ''' ValidateRecordUsingDatabase does with Id("&lt;&gt;") to leave the record itself out.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ObjectSecurityId", 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(TABLE_NAME, "ObjectSecurityId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property [ObjectSecurityName](Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property [AssemblyName](Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "AssemblyName", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, "AssemblyName", DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property [ParentName](Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ParentName", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, "ParentName", DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property [ParentTypeName](Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ParentTypeName", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, "ParentTypeName", DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property [ChildName](Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ChildName", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, "ChildName", DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property [ChildTypeName](Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "ChildTypeName", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, "ChildTypeName", DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property [KeyName](Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "KeyName", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, "KeyName", DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property [IsProtected](Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "IsProtected", False)
            End Get
            Set(ByVal Value As Boolean)
                Me.SetFilter(TABLE_NAME, "IsProtected", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from-to range on CreatedDateTime through the base SetDateRange instead of a
            ' single-operator filter.
            Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                ' IsTimeStampCurrent uses this binary filter to match the exact row version.
                Me.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property [InheritingName](Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "InheritingName", "")
            End Get
            Set(ByVal Value As String)
                Me.SetFilter(TABLE_NAME, "InheritingName", DbType.String, Value, arithOperator)
            End Set
        End Property


        Public Sub New()
            MyBase.New()
        End Sub

    End Class

    'public definition
    Public Class FieldNames
        Public Shared Function ToArray() As String()

            ' Returns a new twelve-element array on every call, since a Visual Basic upper bound
            ' of 11 gives indexes 0 to 11. The order matches mDataTableInit, and InitDataRow and
            ' GetFieldNames rely on it.
            Dim fields(11) As String
            fields(0) = "ObjectSecurityId"
            fields(1) = "ObjectSecurityName"
            fields(2) = "AssemblyName"
            fields(3) = "ParentName"
            fields(4) = "ParentTypeName"
            fields(5) = "ChildName"
            fields(6) = "ChildTypeName"
            fields(7) = "KeyName"
            fields(8) = "IsProtected"
            fields(9) = "CreatedDateTime"
            fields(10) = "ConcurTimeStamp"
            fields(11) = "InheritingName"

            Return fields

        End Function
    End Class

End Class
