Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' -----------------------------------------------------------------------------
''' <summary>
''' Business Class ScheduleTimeUnit
''' </summary>
''' -----------------------------------------------------------------------------
<DataContract()>
Partial Public Class ScheduleTimeUnit
	Inherits BaseBusinessClass
#Region "Class Constants"
	Public Const ClassNameToText As String = "Schedule Time Unit"
	Public Const TABLE_NAME As String = "[Core].[ScheduleTimeUnit]"
	Public Const DISPLAY_FIELDNAME As String = "ScheduleTimeUnitDescription"
	Private Const LIST_SQL As String = "SELECT ScheduleTimeUnitId, ScheduleTimeUnitCode AS [Schedule Time Unit Code], ScheduleTimeUnitPluralCode AS [Schedule Time Unit Plural Code], ScheduleTimeUnitDescription AS [Schedule Time Unit Description], ScheduleTimeUnitPluralDescription AS [Schedule Time Unit Plural Description] FROM [Core].[ScheduleTimeUnit]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ScheduleTimeUnitDescription"
#End Region

#Region "Instance Properties (IDataObject)"


    Public Overrides Function CreateInstanceOfFilterArguments() As Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

#End Region '"Instance Properties (IDataObject)"

#Region "Instance Properties (Base)"
    ''' <summary>
    ''' Maps property names used in filter expressions to table columns. ID maps to the key column
    ''' ScheduleTimeUnitId. Any property not listed throws NotSupportedException, so a new
    ''' filterable property needs a case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "ScheduleTimeUnitId"
            Case "ScheduleTimeUnitCode"
                Return "ScheduleTimeUnitCode"
            Case "ScheduleTimeUnitPluralCode"
                Return "ScheduleTimeUnitPluralCode"
            ' The description property matches here only when DISPLAY_FIELDNAME equals its member
            ' name.
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "ScheduleTimeUnitPluralDescription"
                Return "ScheduleTimeUnitPluralDescription"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Gets whether the generic UI is enabled
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' Returning False keeps this class out of the generic UI.
            Return False
        End Get
    End Property

    '''<summary>
    ''' This ToString implementation is used for UI ComboBoxes.
    ''' Changing this will affect Grids too.
    ''' </summary>
    ''' <remarks>Should be unique</remarks>
    Public Overrides Function ToString() As String
        ' Combos and grids show this text. It is the code alone, which ValidateRecordUsingDatabase
        ' keeps unique, so entries can be told apart.
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            'Unique Description to be overriden by business rule
            Dim sb As New StringBuilder

            ' The builder is empty at this point, so the result is just ScheduleTimeUnitCode. The
            ' separator only matters once more parts are appended before it.
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(ScheduleTimeUnitCode)

            Return sb.ToString
        End Get
    End Property

    '''<summary>
    ''' Field from ScheduleTimeUnit to be used for finds
    ''' </summary>
    ''' <value>String</value>
    ''' <remarks>Fieldname</remarks>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            ' Finds search on the code column, the one ValidateRecordUsingDatabase keeps unique.
            Return "ScheduleTimeUnitCode"
        End Get
    End Property
    '''<summary>
    ''' Field which contains the primary key of ScheduleTimeUnit
    ''' </summary>
    ''' <value>String</value>
    ''' <remarks>Fieldname</remarks>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            ' The primary key column is the same one used by ID, WhereId and the FilterArguments
            ' Id filter.
            Return "ScheduleTimeUnitId"
        End Get
    End Property

    '''<summary>
    ''' Field from ScheduleTimeUnit which contains the Value
	''' This should rarely be overridden
    ''' </summary>
    ''' <value>String</value>
    ''' <remarks>Fieldname</remarks>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ScheduleTimeUnitId"
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Field from ScheduleTimeUnit to be used as joins or UI DisplayMembers
    ''' </summary>
    ''' <value>String</value>
    ''' <remarks>Fieldname</remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Name of Database Table
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Returns true if some property setting has changed the data object
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region '"Instance Properties (Base)"

#Region "Instance Properties (Fields)"

    ''' -----------------------------------------------------------------------------
	''' <summary>
	''' Primary Key of ScheduleTimeUnit
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Overrides Property ID() As Object
		Get
            ' A DBNull key reads as 0, so CInt(ID) elsewhere never fails on a row that has not
            ' been saved yet.
            If IsDBNull(mDataRow("ScheduleTimeUnitId")) Then
                Return 0
            Else
                Return mDataRow("ScheduleTimeUnitId")
            End If
        End Get
		Set(ByVal Value As Object)
			' Nothing and DBNull both store DBNull. The getter then reports that as 0.
			If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("ScheduleTimeUnitId") = DBNull.Value
            Else
                mDataRow("ScheduleTimeUnitId") = Value
            End If
        End Set
	End Property

	''' <summary>
	''' Code of ScheduleTimeUnit
	''' </summary>
	''' -----------------------------------------------------------------------------
    <DisplayName("Code")>
    <StringLength(10)>
    <Required(ErrorMessage:="Code is required")>
    Public Property ScheduleTimeUnitCode() As String
        Get
			' The value is returned from the row without a DBNull check. The column default of ""
			' in mDataTableInit keeps new rows readable.
			Return mDataRow("ScheduleTimeUnitCode")
		End Get
		Set(value As String)
            ' VB Trim turns Nothing into an empty string, which ValidateRecord then reports as
            ' missing. Stored values never keep surrounding spaces, so " Day " is kept as "Day"
            ' and StringLength applies to the trimmed text.
            mDataRow("ScheduleTimeUnitCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Plural Code of ScheduleTimeUnit
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <DisplayName("Plural Code")>
    <StringLength(10)>
    <Required(ErrorMessage:="Plural Code is required")>
    Public Property ScheduleTimeUnitPluralCode() As String
        Get
            Return mDataRow("ScheduleTimeUnitPluralCode")
        End Get
        Set(value As String)
            mDataRow("ScheduleTimeUnitPluralCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Description of ScheduleTimeUnit
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <DisplayName("Description")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property ScheduleTimeUnitDescription() As String 
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Deleted Date of ScheduleTimeUnit
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date 
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' The Date default (Nothing) and EmptyDateValue both mean "not deleted".
            ' RecordIsDeleted is always derived from the value stored, so the two cannot disagree
            ' after this setter.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Plural Description of ScheduleTimeUnit
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <DisplayName("Plural Description")>
    <StringLength(50)>
    <Required(ErrorMessage:="Plural Description is required")>
    Public Property ScheduleTimeUnitPluralDescription() As String 
        Get
            Return mDataRow("ScheduleTimeUnitPluralDescription")
        End Get
        Set(ByVal Value As String)
            mDataRow("ScheduleTimeUnitPluralDescription") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Created Date Time of ScheduleTimeUnit
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime is the one column with no default, so a DBNull check is needed here.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Concur Time Stamp of ScheduleTimeUnit
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte() 
        Get
            ' A missing stamp reads as Nothing, which is what an unsaved record carries into its
            ' first INSERT.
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

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Returns a list of ScheduleProcess child objects
	''' This is a one to many Child relationship
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public ReadOnly Property ScheduleProcesss() As List(Of ScheduleProcess) 
        Get
            Dim scheduleProcessObject As New ScheduleProcess(mSysArgs, mDbTransaction)
            ' The lookup uses CInt(ID), which is 0 for an unsaved record, and this record's
            ' CreatedDateTime.
            Return scheduleProcessObject.ListAsScheduleProcesssByRepeatTimeUnitId(CInt(ID), CreatedDateTime)
		End Get
	End Property

#End Region '"Instance Properties (Fields)"

#Region "Instance Methods"

    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' A fresh row starts from the column defaults. CreatedDateTime and DeletedDate are then
        ' set explicitly, and OldId 0 means no stored row is targeted.
        mDataRow = CreateDataRow()
        'some fields require initialistion
        mDataRow("CreatedDateTime") = Now
        ' Starting from EmptyDateValue makes a new record active.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        'some fields require reseting
        mDataRow("ScheduleTimeUnitId") = 0
    End Sub

	Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' determines whether a record exists in the database for the primary key ID
	''' </summary>
	''' <returns>Boolean indicating whether record exists</returns>
	''' -----------------------------------------------------------------------------
	Public Overrides Function RecordExists(ByVal Value As Object) As Boolean
		' DBNull means no record. Nothing is not DBNull and converts with CInt to 0, so it checks
		' for id 0.
		If IsDBNull(Value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id() = CInt(Value)
            End With
            Return Me.RecordExists(filterArgs)
        End If
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Initialises a Data Row with Default Values based on Field Types
    ''' </summary>
    ''' <remarks>This creates a datatable based on the ScheduleTimeUnit class
    ''' by creating a new object of the class.  This datatable is temporary
    ''' and is disposed as soon as this procedure is complete</remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance is built only to get a row with this class's column defaults. The
        ' base copies those defaults into dataRow for the listed fields.
        Dim timeUnit As New ScheduleTimeUnit(mSysArgs, mDbTransaction)
        Dim table As DataTable = timeUnit.mDataTable
        Dim row As DataRow = table.NewRow

        MyBase.InitDataRow(dataRow, row, ScheduleTimeUnit.FieldNames.ToArray)
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Get list of field names
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()
        Return ScheduleTimeUnit.FieldNames.ToArray
    End Function

    ''' ---------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Open a Record in the Database as determined by the filter argument parameter(s)
    ''' </summary>
    ''' <param name="value"></param>
    ''' ---------------------------------------------------------------------------------------------------------------
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' Nothing converts to 0 and is refused. A value that cannot convert to Integer makes CInt
        ' throw before any query runs.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, String.Concat("Unable to open record where Id has not been specified."))
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id() = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' ---------------------------------------------------------------------------------------------------------------
	''' <summary>
	''' Open a Record in the Database for ScheduleTimeUnitCode
	''' </summary>
	''' <param name="scheduleTimeUnitCode"></param>
	''' <remarks></remarks>
	''' ---------------------------------------------------------------------------------------------------------------
	Public Function OpenRecordByScheduleTimeUnitCode(ByVal scheduleTimeUnitCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ScheduleTimeUnitCode() = scheduleTimeUnitCode
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

 	''' ---------------------------------------------------------------------------------------------------------------
	''' <summary>
	''' Determine whether record exists in the Database for ScheduleTimeUnitCode
	''' </summary>
	''' <param name="scheduleTimeUnitCode"></param>
	''' <remarks></remarks>
	''' ---------------------------------------------------------------------------------------------------------------
	Public Function RecordExistsForScheduleTimeUnitCode(ByVal scheduleTimeUnitCode As String) As Boolean 
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ScheduleTimeUnitCode() = scheduleTimeUnitCode
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' ---------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' persists the object to the database
    ''' </summary>
    ''' <remarks>Inserts or updates an Object to the Database</remarks>
    ''' ---------------------------------------------------------------------------------------------------------------
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim methodResult As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        If Me.mbIsNew Then
            action = IObjectEvents.zalbeRexAction.OnSaveRecordInsert
        Else
            action = IObjectEvents.zalbeRexAction.OnSaveRecordUpdate
        End If
        ' For WCFThick and WebAPI clients, saving is handed to the data provider and nothing is
        ' validated locally here. On failure the provider fills ErrorMessage on the returned
        ' result.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFThick, ISystemArguments.ClientTypeIndex.WebAPI
                'Ask the provider to save the record - in a thick client, this calls make instance calls back here
                'in an application server, this should be the point of entry, and should use transactions at other level(s) 
                Dim thickresult As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, thickresult.ErrorMessage) = True Then
                    ' Broadcasting happens only when the provider reports success.
                    If broadCastEvents Then Me.Broadcast(action, ID)
                    thickresult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    thickresult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return thickresult
            Case Else
                'otherwise, we default out to the BaseClass functionality for local or Application Server operation
                Me.ReOpenRequired = False
                'Use method ValidateRecord() for business validations specific to the current ScheduleTimeUnit object
                Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord
                'Use the following method for other cross server checks such as uniqueness which
                'goes directly to the database - checks which do not require an app server context
                Me.ValidateRecordUsingDatabase(errors)
                ' Both the field checks and the database checks (code uniqueness and timestamp)
                ' run before the HasChanges test. An unchanged but invalid record still returns
                ' errors, and an unchanged valid one returns success without writing.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If
                Try
                    Dim MyDbC As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim iRowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbC)
                    ' The UPDATE matches on both the loaded id and the loaded ConcurTimeStamp. If
                    ' another user saved the row since it was loaded, no row matches and the count
                    ' is zero. Setting ReOpenRequired tells the caller to reload before trying
                    ' again, and the result is NoChangesMade rather than an exception.
                    If iRowsAffected = 0 Then
                        'no rows affected, either there's an error or there's a datatype mismatch in the SET clause,
                        'since the procedure checks to make sure no rows are affected because if it might overwrite a record that has changed without the users knowledge.
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NoChangesMade)
                    End If

                    'Get the new row ID from the stored procedure and place in the underlying datarow.
                    If Me.mbIsNew Then
                        ' ReturnId is filled by SCOPE_IDENTITY in the insert SQL. It is copied
                        ' into the row so ID, OldId and any broadcast carry the real key.
                        Me.mDataRow("ScheduleTimeUnitId") = CInt(mDb.GetParameterValue(MyDbC, "ReturnId"))
                    End If

                    'get the new concurrency timestamp and place it against this object, otherwise resave may cause a concurrency conflict
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(MyDbC, "ConcurTimeStamp")

                    ' Auditing runs before AcceptChanges, which discards the row's original
                    ' values.
                    SaveRecordAudit(action)

                    'Accept the changes to the underlying datatable record.
                    mDataRow.AcceptChanges()
                    ' Listeners are told only after the row is accepted and the new id is in
                    ' place, so a broadcast on insert carries the database id rather than 0.
                    If broadCastEvents Then Me.Broadcast(action, ID)

                    ' After an insert, OldId takes the new identity. The next UPDATE's WhereId and
                    ' IsTimeStampCurrent both key on OldId, so without this a second save would
                    ' target id 0.
                    Me.OldId = ID
                    ' Clearing mbIsNew sends the next save down the UPDATE path with the stamp
                    ' just read back, instead of inserting a duplicate.
                    mbIsNew = False
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    methodResult = New MethodResult("Error Saving Schedule Time Unit", ex)
                End Try
                Return methodResult
        End Select

    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        ' This throws instead of returning a failed result, so callers must not send this type
        ' through checked-list saving.
        Throw New SystemException(String.Concat("SaveCheckedListData not supported for ", GetTypeName()))
    End Function

    ''' <summary>
    ''' Gets/Sets HasChanges - indicating whether this object has changes which have not
    ''' been saved to the database yet.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Creates the DbCommand used to Save the current record
    ''' Adds the SQL for Inserting/Updating depending on whether the
    ''' Object IsNew
    ''' </summary>
    ''' <param name="MyDb"></param>
    ''' <param name="bIsInsert"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, bIsInsert As Boolean) As DbCommand
        ' The SQL text follows mbIsNew, but the timestamp parameter direction follows bIsInsert.
        ' SaveRecord passes mbIsNew for both, and any other caller must keep the two equal.
        Dim MyDbCommand As DbCommand = Nothing
        Dim sbSQL As New StringBuilder
        If Me.mbIsNew Then
            MyDbCommand = CreateInsertDbCommand(MyDb)
        Else
            MyDbCommand = CreateUpdateDbCommand(MyDb)
        End If
        SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)
        Return MyDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(MyDb As Database) As DbCommand
        Const ScheduleTimeUnitCodeParameterName As String = "@ScheduleTimeUnitCode"
        Const ScheduleTimeUnitPluralCodeParameterName As String = "@ScheduleTimeUnitPluralCode"
        Const ScheduleTimeUnitDescriptionParameterName As String = "@ScheduleTimeUnitDescription"
        Const DeletedDateParameterName As String = "@DeletedDate"
        Const ScheduleTimeUnitPluralDescriptionParameterName As String = "@ScheduleTimeUnitPluralDescription"
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO [Core].[ScheduleTimeUnit](")
        sb.Append("ScheduleTimeUnitCode")
        sb.Append(", ScheduleTimeUnitPluralCode")
        sb.Append(", ScheduleTimeUnitDescription")
        sb.Append(", DeletedDate")
        sb.Append(", ScheduleTimeUnitPluralDescription")
        sb.Append(") VALUES(")
        sb.Append(String.Concat(" ", ScheduleTimeUnitCodeParameterName))
        sb.Append(String.Concat(", ", ScheduleTimeUnitPluralCodeParameterName))
        sb.Append(String.Concat(", ", ScheduleTimeUnitDescriptionParameterName))
        sb.Append(String.Concat(", ", DeletedDateParameterName))
        sb.Append(String.Concat(", ", ScheduleTimeUnitPluralDescriptionParameterName))
        ' SCOPE_IDENTITY returns the identity made by this INSERT only. The same statement reads
        ' back the database-assigned ConcurTimeStamp, so the first update after an insert has a
        ' stamp to match.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ScheduleTimeUnit] WHERE ScheduleTimeUnitId= SCOPE_IDENTITY()")
        Dim Sql As String = sb.ToString
        Dim MyDbCommand As System.Data.Common.DbCommand = MyDb.GetSqlStringCommand(Sql)
        sb = Nothing
        Return MyDbCommand
    End Function

    Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [Core].[ScheduleTimeUnit] SET ")
        sb.Append(Me.SaveRecordUpdateSQLGet)
        ' The ConcurTimeStamp condition makes the UPDATE a no-op when the stored stamp differs
        ' from the one loaded. SaveRecord relies on that zero-row result to report a concurrency
        ' conflict.
        sb.Append(String.Concat(" WHERE ScheduleTimeUnitId = @WhereId", " AND ConcurTimeStamp = @ConcurTimeStamp"))
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[ScheduleTimeUnit] WHERE ScheduleTimeUnitId=@WhereId")
        Dim Sql As String = sb.ToString
        Dim MyDbCommand As System.Data.Common.DbCommand = MyDb.GetSqlStringCommand(Sql)
        ' WhereId takes OldId, not the current ID, so the UPDATE always targets the row this
        ' object was loaded from, even if the ID column in the data row has since been changed.
        MyDb.AddInParameter(MyDbCommand, "WhereId", DbType.Int32, Me.OldId)
        sb = Nothing
        Return MyDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, MyDbCommand As DbCommand, bIsInsert As Boolean)
        ' Standard Parameters for Inserts and Updates
        MyDb.AddInParameter(MyDbCommand, "ScheduleTimeUnitCode", DbType.String, ScheduleTimeUnitCode)
        MyDb.AddInParameter(MyDbCommand, "ScheduleTimeUnitPluralCode", DbType.String, ScheduleTimeUnitPluralCode)
        MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.String, ScheduleTimeUnitDescription)
        MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        MyDb.AddInParameter(MyDbCommand, "ScheduleTimeUnitPluralDescription", DbType.String, ScheduleTimeUnitPluralDescription)

        ' Output Parameters for Inserts and Updates
        With CType(MyDbCommand, System.Data.SqlClient.SqlCommand)
            'Get the updated ConcurTimeStamp (Must be a binary type)
            Dim ConcurTimeStampParameter As SqlClient.SqlParameter = .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            ' An insert has no earlier stamp, so the parameter is output only. An update sends the
            ' loaded stamp for the WHERE test, and the same parameter brings back the new stamp
            ' after the write.
            If bIsInsert Then
                'Input Concurrency Parameters not required for inserts
                ConcurTimeStampParameter.Direction = ParameterDirection.Output
            Else
                'Add the concurrent Where clause parameters
                'the concurrency is used in the update where clause, to check that concurrency has
                'not been broken.  It is updated with the new value if successfully processed.
                ConcurTimeStampParameter.Direction = ParameterDirection.InputOutput
                ConcurTimeStampParameter.Value = ConcurTimeStamp
            End If

            'the return of the new row Id (identity value)
            MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
        End With
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Validates the ScheduleTimeUnit object state
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(ScheduleTimeUnitCode) Then
            errors.Add(New ValidateRecordResult("ScheduleTimeUnitCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(ScheduleTimeUnitPluralCode) Then
            errors.Add(New ValidateRecordResult("ScheduleTimeUnitPluralCode", "Plural Code must be specified."))
        End If
        If String.IsNullOrEmpty(ScheduleTimeUnitDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        If String.IsNullOrEmpty(ScheduleTimeUnitPluralDescription) Then
            errors.Add(New ValidateRecordResult("ScheduleTimeUnitPluralDescription", "Plural Description must be specified."))
        End If
        Return errors
    End Function

    ''' ---------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Validates object state using rules requiring a database connection
    ''' </summary>
    ''' <remarks>Used by SaveRecord() to ensure record uniqueness before attempting to save.
    ''' Be Mindful that these database calls are expensive (a calls to the middle tier from
    ''' the client, then a call to the database).  Do not use this to check (required) field
    ''' level contents, choose ValidateRecord for logic which can be performed at the client and
    ''' middle tier level</remarks>
    ''' ---------------------------------------------------------------------------------------------------------------
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .ScheduleTimeUnitCode() = ScheduleTimeUnitCode
            ' Excluding the record's own id stops an edited record from clashing with itself. For
            ' a new record ID is 0.
            .Id("<>") = CInt(ID)
        End With

        ' The message says to check deleted records too, because a soft-deleted row keeps its code
        ' and can still clash.
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult("ScheduleTimeUnitCode", "A record with this Code already exists.  " &
                                                "Note: Check for any deleted record(s) which may conflict and reactivate if necessary."
                                               ))
        End If

        ' A stale stamp is reported as a validation error before any SQL runs. The WHERE clause on
        ' the UPDATE is the second line of defence against a save that happens between this check
        ' and the write.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", Me.ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Determines whether the time-stamp stored with this object instance is the same
    ''' as that stored in the database.  Time-stamps are used to detect concurrency conflicts.
    ''' </summary>
    ''' <returns>True if time-stamps match, false if not</returns>
    ''' <remarks>
    ''' A Usage example:
    ''' Two users open ScheduleTimeUnit 7456 at the same time and both click the 'edit' button to
    ''' make changes.  User One saves the record before User Two.  The SaveChanges() code will detect
    ''' a concurrency conflict if and only if IsTimeStampCurrent() returns False (i.e. the time stamp
    ''' in the database no longer matches the time-stamp associated with the ScheduleTimeUnit object in User
    '''Two's application).
    ''' </remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                ' The check uses OldId, the id the object was loaded with, and the stamp held in
                ' memory. A row matching both means nobody has saved it since it was loaded.
                .Id() = CInt(OldId)
                .ConcurTimeStamp() = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim methodResult As IMethodResult
        Dim action As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.OnDeleteRecord
        ' Equals(0) matches only a boxed Integer zero. A zero held in another numeric type, or in
        ' a string, goes on to OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, String.Concat("Unable to delete ", Me.ClassNameAsWords, " & record where ScheduleTimeUnitId has not been specified."))
        Else
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WCFThick, ISystemArguments.ClientTypeIndex.WebAPI
                    'Ask the provider to delete the record - in a thick client, this calls make instance calls back here
                    'in an application server, this should be the point of entry, and should use transactions at other level(s) 
                    methodResult = New MethodResult
                    If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, methodResult.ErrorMessage) = True Then
                        If broadCastEvents Then Me.Broadcast(action, value)
                        methodResult.Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        methodResult.Result = IMethodResult.MethodResultStatus.Failed
                    End If
                    Return methodResult
                Case Else
                    'otherwise, we default out to the BaseClass functionality 
                    Try
                        ' The record is opened first so DeletedDate and the child checks reflect
                        ' what is stored, not what this instance held before.
                        methodResult = OpenRecord(value)
                        ' A record whose DeletedDate is earlier than the server date counts as
                        ' already deleted and reports success without running any SQL, unless
                        ' EnforceDelete is set.
                        If methodResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult
                        'Use the following method for other cross server checks such as uniqueness which
                        'goes directly to the database - checks which do not require an app server context
                        'Filters (DeleteRecordOK) should be based on the (ScheduleTimeUnit) Object state prior to delete, not the object state after delete.
                        methodResult = DeleteRecordOK(value, True)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult
                        'Psudeo-Recursive Delete Children Option (if no delete cascade in database)
                        methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult

                        'Get a new DB command as a delete command or as a soft-deletion command
                        Dim filterArgs As New FilterArguments()
                        With filterArgs
                            .ClearFilterParameters()
                            .Id() = CInt(value)
                        End With
                        Using MyDbC As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbC)
                        End Using
                        ' RecordIsDeleted and the audit are set only after the delete command ran
                        ' without throwing. A failure leaves this object marked as not deleted.
                        Me.RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then Me.Broadcast(action, value)
                        methodResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    Catch ex As System.Exception
                        ' A SqlException with this error number gets its message rewritten by
                        ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Any other
                        ' exception gets the generic delete message. Both return a result rather
                        ' than rethrowing.
                        If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        Else
                            Return New MethodResult("Error Deleting 'Schedule Time Unit' Record: " & ex.Message, ex)
                        End If
                    End Try
            End Select
            Return methodResult
        End If
    End Function

    ''' ---------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Tests for any logic (like relations) that would prevent the delete operation 
    ''' </summary>
    ''' <remarks>Used by DeleteRecord() to test for any logic that would prevent the DELETE action.  This includes
    ''' Testing whether a table of relations contains a link to this instance of the object.</remarks>
    ''' ---------------------------------------------------------------------------------------------------------------
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Fail. On the provider path it becomes Successful only when the
        ' provider returns True.
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Fail)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFThick, ISystemArguments.ClientTypeIndex.WebAPI
                'Ask the provider to test if the instance can be deleted - in a thick client, this calls make instance calls back here
                'in an application server, this should be the point of entry, and should use transactions at other level(s) 
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) = True Then
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return methodResult
            Case Else
                'otherwise, we default out to the BaseClass functionality 
                Dim iRecordCount As Integer = 0
                Dim description As String = Me.ClassNameAsWords
                Dim scheduleProcessObject As New ScheduleProcess(mSysArgs, mDbTransaction)
                ' The usage count asks ScheduleProcess for records whose RepeatTimeUnitId is this
                ' id, as of Date.Now on the local clock. DeleteRecord's already-deleted test uses
                ' the server date instead.
                iRecordCount = scheduleProcessObject.RecordCountByRepeatTimeUnitId(CInt(value), Date.Now())
                ' Messages are appended with a trailing line break, so one error line is added per
                ' blocking relation.
                If iRecordCount > 0 Then methodResult.ErrorMessage &= description & " is currently assigned to " & iRecordCount & " " & scheduleProcessObject.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                'return that the record can or cannot be deleted
                If Len(methodResult.ErrorMessage) > 0 Then
                    ' Any error message blocks the delete, whatever ignoreWarnings is. Warnings
                    ' are looked at only when ignoreWarnings is False.
                    Return methodResult
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If
                If Len(methodResult.WarningMessage) > 0 Then
                    Return methodResult
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                    Return methodResult
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Interfaces.IMethodResult
        ' The worker instance gets mSysArgs only, so it is built with no transaction rather than
        ' sharing mDbTransaction.
        Return DeleteRecordsByIds(New ScheduleTimeUnit(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments()
        ' An empty FilterArguments is used, still carrying its default deleted-date parameter,
        ' with no broadcasts and with warnings not ignored.
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' ---------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' optional - used in Delete Record method when deleting data object of ScheduleTimeUnit
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    ''' ---------------------------------------------------------------------------------------------------------------
    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        'This method is called from Delete Record to allow Parent Classes to remove child records which
        'are not configured in the database to perform DELETE CASCADE or SET NULL on delete.
        Try
            ' Nothing is cascaded here. Linked ScheduleProcess records are not removed;
            ' DeleteRecordOK refuses the delete instead.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & "Schedule Time Unit", ex)
        End Try
    End Function

	''' ---------------------------------------------------------------------------------------------------------------
	''' <summary>
	''' Reactivates a deleted ScheduleTimeUnit object instance
	''' </summary>
	''' ---------------------------------------------------------------------------------------------------------------
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        ' A separate instance is opened and saved, so this object's row, OldId and flags stay as
        ' they were.
        Dim timeUnit As New ScheduleTimeUnit(mSysArgs, mDbTransaction)
        Dim methodResult As IMethodResult = timeUnit.OpenRecord(value)
        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            ' Failures surface as ApplicationException carrying the result's message, not as a
            ' returned result.
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If
        ' Assigning EmptyDateValue through the property also resets RecordIsDeleted on that
        ' instance.
        timeUnit.DeletedDate = Constants.EmptyDateValue
        ' Reactivation goes through the full SaveRecord, so validation still applies. Reactivating
        ' a code that an active record now uses fails the uniqueness check and throws.
        methodResult = timeUnit.SaveRecord()
        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(methodResult.ErrorMessage)
        End If
        ReActivateChildRecords(value)
    End Sub

#End Region '"Instance Methods"

#Region "ScheduleTimeUnit Collection Properties"

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Queriable Collection of all ScheduleTimeUnit objects
	''' </summary>
	''' <remarks>Uses Linq To Objects (not Linq to SQL)</remarks>
	''' -----------------------------------------------------------------------------
	Public Function ScheduleTimeUnits() As IQueryable(Of ScheduleTimeUnit) 
        Return Me.ScheduleTimeUnits(New FilterArguments())
    End Function
	''' ---------------------------------------------------------------------------------------------------------------
	''' <summary>
	''' Returns an Array/Collection of ScheduleTimeUnit's Filtered by the Filter Arguments
	''' </summary>
	''' <param name="filterArgs"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	''' ---------------------------------------------------------------------------------------------------------------
    Private Function ScheduleTimeUnits(filterArgs As IFilterArguments) As IQueryable(Of ScheduleTimeUnit)
        Dim objectResult As New List(Of ScheduleTimeUnit)
        Dim SqlSelect As String = LIST_SQL
        Dim SqlOrderBy As String = ""
        Dim t As DataTable
        Dim timeUnit As ScheduleTimeUnit
        Try
            ' SqlOrderBy is empty, so rows come in whatever order the database returns.
            ' ListAsDataTable orders by LIST_SQL_ORDER_BY instead.
            Using MyDbC As DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, SqlSelect, SqlOrderBy)
                t = Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbC)
            End Using
            For Each row As DataRow In t.Rows
                timeUnit = New ScheduleTimeUnit(mSysArgs, mDbTransaction)
                timeUnit.OpenRecordByDataRow(row)
                objectResult.Add(timeUnit)
            Next
            ' The snapshot is loaded in full first. Later LINQ operators on the IQueryable run in
            ' memory and do not query the database again.
            Return objectResult.ToArray.AsQueryable
        Catch ex As Exception
            Throw ex
        End Try
	End Function

#End Region '" ScheduleTimeUnit Collection Properties"	

#Region "ScheduleTimeUnit Public Method - DataTables, ComboProvidor, ListDataSource"

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Datatable of ScheduleTimeUnit
	''' </summary>
	''' <remarks>Uses LIST_SQL - can be overridden to provide different list datasources</remarks>
	Public Overrides Function ListAsDataTable() As DataTable 
        Return ListAsDataTable(New FilterArguments)
	End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        'HANDLE REMOTING (THICK CLIENT) WITH THE FOLLOWING CODE (if required)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFThick, ISystemArguments.ClientTypeIndex.WebAPI
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        'HANDLE STANDARD OPERATION & APPLICATION SERVER OPERATION WITH THE FOLLOWING CODE

        Dim SqlSelect As String
        Dim SqlOrderBy As String
        Dim SqlGroupBy As String
        ' Only an empty OptionalStringArgument is supported locally. Any other value throws, but
        ' WCFThick and WebAPI clients return before this check.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Default Fields for ListAsDataTable
                SqlSelect = LIST_SQL
                SqlOrderBy = LIST_SQL_ORDER_BY
                SqlGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        'Create the Database Command from the selection criteria
        Using MyDBC As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SqlSelect, strWhere, SqlOrderBy, SqlGroupBy)
            'Return as a Datatable
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDBC)
        End Using
    End Function

    ''' -----------------------------------------------------------------------------
	''' <summary>
	''' Returns a DataTable of (Code) ScheduleTimeUnits for the Combo
	''' This will be a lot more efficient than returning all Schedule Time Unit Records	
    ''' AND what is even more indicative is that, because we "FetchListForComboControl"
	''' the values related to the combo control, this bode better for (form) CACHEING
    ''' when the implementee's are using cache enabled forms, since all combo controls
    ''' request and cache the reference values.
	''' </summary>
	''' <remarks>Uses LIST_SQL (for combo) - can be overridden to provide different list datasources</remarks>
	Public Overrides Function FetchListForComboControl() As DataTable 
        Return Me.FetchListForComboControl(New FilterArguments())
	End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim SqlSelect As String = ""
        Dim SqlOrderBy As String
        Dim SqlGroupBy As String
        ' Only an empty OptionalStringArgument is supported here. Any other value throws
        ' SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Default Fields for Combo Data Sources
                'SEE LOGIC IN BASECLASS FOR LIST_SQL_COMBO (CHANGE THERE)
                SqlGroupBy = ""
                SqlOrderBy = ""
                SqlSelect = "SELECT " & _
" [Core].[ScheduleTimeUnit].ScheduleTimeUnitId As [ID]" & _
", [Core].[ScheduleTimeUnit].ScheduleTimeUnitCode AS [Code]" & _
 " FROM [Core].[ScheduleTimeUnit]"
	    SqlOrderBy = " ORDER BY " & _
".[Core].[ScheduleTimeUnit].ScheduleTimeUnitId" & " ASC" & _
", " & ".[Core].[ScheduleTimeUnit].ScheduleTimeUnitCode" & " ASC"

 SqlSelect = "SELECT " & _
" [Core].[ScheduleTimeUnit].ScheduleTimeUnitId As [ID]" & _
", [Core].[ScheduleTimeUnit].ScheduleTimeUnitPluralDescription AS [Description]" & _
 " FROM [Core].[ScheduleTimeUnit]"
        Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
		'Add other OptionalStringArguments s here if required...

        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        'Return Values for Combo as a DataTable
        Return FetchListForComboControl(filterArgs, SqlSelect, strWhere, SqlOrderBy, SqlGroupBy)
    End Function
    ''' -----------------------------------------------------------------------------
	''' <summary>
	''' Returns a test whether output datatable has unique keyvalue expected to be used for combodatasource
	''' </summary>
	''' <param name="datTable"></param>
	''' <remarks></remarks>
	''' -----------------------------------------------------------------------------
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim keyFields() As String = {
           "ScheduleTimeUnitCode"}
        keyFields = Me.GetMappedFieldNames(keyFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, keyFields)
    End Function

    ''' ---------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns an Array/Collection of ScheduleTimeUnit's which the user wishes to perform the FetchList Operation on
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' ---------------------------------------------------------------------------------------------------------------
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySQL As String = ""
        Return FetchList(filterArgs, orderBySQL)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySQL As String) As Object
        ' A null filter becomes a new FilterArguments, which brings in the default deleted-date
        ' parameter from its constructor.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim SqlSelect As String
        Dim SqlGroupBy As String
        'Define the Fields to be included in the query
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The column aliases contain spaces because they serve as grid column headings.
                SqlSelect = "SELECT" & _
" [Core].[ScheduleTimeUnit].ScheduleTimeUnitId AS [ID]" & _
", [Core].[ScheduleTimeUnit].ScheduleTimeUnitCode AS [Code]" & _
", [Core].[ScheduleTimeUnit].ScheduleTimeUnitPluralCode AS [Plural Code]" & _
", [Core].[ScheduleTimeUnit].ScheduleTimeUnitDescription AS [Description]" & _
", [Core].[ScheduleTimeUnit].DeletedDate AS [Deleted Date]" & _
", [Core].[ScheduleTimeUnit].ScheduleTimeUnitPluralDescription AS [Plural Description]" & _
", [Core].[ScheduleTimeUnit].ConcurTimeStamp AS [Concur Time Stamp]" & _
 " FROM [Core].[ScheduleTimeUnit] "

                SqlGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, SqlSelect, strWhere, orderBySQL, SqlGroupBy)
    End Function

	''' <summary>
	''' Not used for ScheduleTimeUnit
	''' </summary>
	''' <param name="fetchName"></param>
	''' <param name="filterArgs"></param>
	''' <returns></returns>
	''' <remarks></remarks>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
		
        'HANDLE REMOTING (THICK CLIENT) WITH THE FOLLOWING CODE (if required)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFThick, ISystemArguments.ClientTypeIndex.WebAPI
                'Ask the provider to get the related data - in a thick client, this calls make instance calls back here
                'in an application server, this should be the point of entry, and should use transactions at other level(s) 
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            ' Locally an unknown fetch name throws. The PerformGenericOperation overloads instead
            ' return False and set errmsg.
            Case Else
                'Allow breakpoint to determine that call has not been specified.
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

	End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Performs the specified method for the ScheduleTimeUnit (optionally supplied with data) on the server
    ''' </summary>
    ''' <param name="methodName">The name of the method to be performed</param>
    ''' <param name="szData">String encapsulating any data which is to be supplied to the PerformGenericOperation method</param>
    ''' <param name="errmsg">Used to send any error message back to the calling client after the method has been performed</param>
    ''' <returns>Boolean indicating whether the method call was successfully processed</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFThick, ISystemArguments.ClientTypeIndex.WebAPI
                'Ask the provider to get the related data - in a thick client, this calls make instance calls back here
                'in an application server, this should be the point of entry, and should use transactions at other level(s) 
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                'Default case statement
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                ' Locally no generic operations exist, so every method name fails here.
                Return False
        End Select
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Perform the specified FetchName on the server, returning data in the form of a DataSet which
    ''' contains the related (instance) data as tables, specify a FilterArguments object to determine which records are fetched
    ''' and how they are sorted
    ''' </summary>
    ''' <param name="fetchName">The name of the fetch, must be mapped to a named Method on the server, method names are case sensitive</param>
    ''' <param name="errmsg">Used to send any error message back to the calling client after the perform has been processed</param>
    ''' <returns>A dataset containing the related tables resulting from the fetch</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WCFThick, ISystemArguments.ClientTypeIndex.WebAPI
                'Ask the provider to get the related data - in a thick client, this calls make instance calls back here
                'in an application server, this should be the point of entry, and should use transactions at other level(s) 
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
            Case Else
                'Allow breakpoint to determine that call has not been specified.
                errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

#End Region '"ScheduleTimeUnit Public Method - DataTables, ComboProvidor, ListDataSource"

#Region "ScheduleTimeUnit Simple Lists (not used for combos) Properties"

    ''' ---------------------------------------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns a Generic List (Collection) of ScheduleTimeUnit objects
    ''' </summary>
    ''' <returns></returns>
    ''' ---------------------------------------------------------------------------------------------------------------
    Public Function ListAsScheduleTimeUnits() As List(Of ScheduleTimeUnit)
        ' A null filter is passed straight through here. Unlike FetchList, no FilterArguments is
        ' created, so the constructor's default deleted-date parameter is not added.
        Return ListAsScheduleTimeUnits(CType(Nothing, FilterArguments))
    End Function

    Private Function ListAsScheduleTimeUnits(filterArgs As IFilterArguments) As List(Of ScheduleTimeUnit)
        Dim objectResult As New List(Of ScheduleTimeUnit)
        Dim SqlSelect As String = LIST_SQL
        Dim SqlOrderBy As String = ""
        Dim t As DataTable
        Dim timeUnit As ScheduleTimeUnit
        Try
            Using MyDbC As DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, SqlSelect, SqlOrderBy)
                t = Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbC)
            End Using
            For Each row As DataRow In t.Rows
                timeUnit = New ScheduleTimeUnit(mSysArgs, mDbTransaction)
                timeUnit.OpenRecordByDataRow(row)
                objectResult.Add(timeUnit)
            Next
            Return objectResult
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region '" ScheduleTimeUnit Simple Lists (not used for combos) Properties"

#Region "ScheduleTimeUnit Collection Properites by Field Name"


    ''' <summary>
    ''' Collection of ScheduleTimeUnits by DeletedDate
    ''' </summary>
    ''' <param name="Value">Deleted Date of Schedule Time Unit to filter ScheduleTimeUnits by</param>
    ''' <returns>Queriable Collection of ScheduleTimeUnits</returns>
    Public Function ScheduleTimeUnitsByDeletedDate(Value As Date) As IQueryable(Of ScheduleTimeUnit) 
        Dim filterArgs As New FilterArguments()
        ' ">=" returns records whose DeletedDate is on or after Value. For example, passing a
        ' given day's date returns rows deleted that day or later.
        filterArgs.DeletedDate(">=") = Value
        Return Me.ScheduleTimeUnits(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsScheduleTimeUnitsByDeletedDate(value As Date) As List(Of ScheduleTimeUnit)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsScheduleTimeUnits(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Count of ScheduleTimeUnit
    ''' </summary>
    ''' <param name="value">contains key field deleted date</param>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        'Create the Filter Arguments specifying what the Query will return.
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function
#End Region

#Region "Torvovia.CoreDataProvider.DalvaVanObject construction overrides"

    Public Sub New()
        MyBase.New()
    End Sub
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Create a new instance of the ScheduleTimeUnit Object
	''' </summary>
	''' <param name="SysArgs"> </param>
	''' <remarks>a sysArgs object is retained in mSys</remarks>
	''' -----------------------------------------------------------------------------
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New()
        NewCommon(sysArgs, Nothing)
    End Sub

	Public Sub New(transaction As System.Data.Common.DbTransaction)
        ' This constructor does not call NewCommon, so ClassNameAsWords and UsesDeletedDate are
        ' not set by it.
        MyBase.New(transaction)
	End Sub

	''' ---------------------------------------------------------------------------------------------------------------
	''' <summary>
	''' Create a new instance of the ScheduleTimeUnit Object
	''' </summary>
	''' <param name="sysArgs"></param>
	''' <remarks>mSysArgs must be set for the Database Transactions to correctly slect DB on the Server</remarks>
	''' ---------------------------------------------------------------------------------------------------------------
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New()
        NewCommon(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Common "Initialiser" shared by all overloaded constructors
    ''' </summary>
    ''' <param name="sysArgs">Contains System-wide arguments</param>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
		
		' ClassNameAsWords appears in the delete error messages built in DeleteRecord and
		' DeleteRecordOK.
		Me.ClassNameAsWords = ClassNameToText
		' UsesDeletedDate marks this class as soft-deleting through the DeletedDate column.
		Me.UsesDeletedDate = True

	End Sub

#End Region '"Torvovia.CoreDataProvider.DalvaVanObject construction overrides"

#Region "Torvovia.CoreDataProvider.DalvaVanObject Method Overrides"

    Public Overrides Function GetOpenRecordSelect() As String
        ' It selects the same eight columns that mDataTableInit defines, so a loaded row fills
        ' every column of the local table.
        Return "SELECT " & _
        " ScheduleTimeUnitId" & _
        ", ScheduleTimeUnitCode" & _
        ", ScheduleTimeUnitPluralCode" & _
        ", ScheduleTimeUnitDescription" & _
        ", DeletedDate" & _
        ", ScheduleTimeUnitPluralDescription" & _
        ", CreatedDateTime" & _
        ", ConcurTimeStamp" & _
        " FROM [Core].[ScheduleTimeUnit]"
    End Function

	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Access to the underlying data as a dictiionary object (hiding the datarow)
	''' </summary>
	''' -----------------------------------------------------------------------------
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A row is created first when none exists, so the dictionary can be copied into it.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId must be taken after the data is copied, because later UPDATEs and the
            ' timestamp check target OldId.
            Me.OldId = Me.ID
            ' An id of 0 marks the record as new, so the next save inserts.
            mbIsNew = (CInt(mDataRow("ScheduleTimeUnitId")) = 0)
            ' RecordIsDeleted is worked out again from the copied DeletedDate, the same rule the
            ' DeletedDate setter uses.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Initialises the underlying datatable and datasets which contain the datarows
    ''' </summary>
    ''' <remarks>
    ''' mDataTable may also be initialised with a prototype in descendent classes
    ''' but the mDataTable.TableName must be set
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()

		With mDataTable
            ' These defaults carry meaning. Id 0 marks a record as new in RecordData. The ""
            ' defaults keep the string getters from meeting DBNull. The DeletedDate default
            ' EmptyDateValue marks a row as active.
            Dim column As New DataColumn("ScheduleTimeUnitId", GetType(System.Int32)) With {.DefaultValue = 0}
            .Columns.Add(column)
            column = New DataColumn("ScheduleTimeUnitCode", GetType(System.String)) With {.DefaultValue = ""}
            .Columns.Add(column)
            column = New DataColumn("ScheduleTimeUnitPluralCode", GetType(System.String)) With {.DefaultValue = ""}
            .Columns.Add(column)
            column = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String)) With {.DefaultValue = ""}
            .Columns.Add(column)
            column = New DataColumn("DeletedDate", GetType(System.DateTime)) With {.DefaultValue = Constants.EmptyDateValue}
            .Columns.Add(column)
            column = New DataColumn("ScheduleTimeUnitPluralDescription", GetType(System.String)) With {.DefaultValue = ""}
            .Columns.Add(column)
            ' CreatedDateTime is left without a default, so its getter must handle DBNull.
            column = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(column)
            ' With no stamp, an INSERT just returns one, while an UPDATE needs the stamp that was
            ' loaded.
            column = New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing}
            .Columns.Add(column)
        End With
	End Sub

#End Region '"Torvovia.CoreDataProvider.DalvaVanObject Method Overrides"


#Region "Sub Classable"


    Public Function FetchListForComboControlByDeletedDate(value As Date, includeNegativeOneRecord As Boolean) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
            ' Unless the -1 row is asked for, an Id > -1 filter is added, which leaves out id -1
            ' and any other negative id.
            If Not includeNegativeOneRecord Then .Id(">") = -1
        End With

        Return Me.FetchListForComboControl(filterArgs)
    End Function

#End Region '"Sub Classable"

#Region "Public Classes"

Public Class FilterArguments
    Inherits BaseFilterArguments

#Region "Public Classes"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Filter By Schedule Time Unit Id
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property Id(Optional arithOperator As String = "=") As Integer
        Get
            ' A filter with no id set reads as 0.
            Return GetFilterValue(Of Integer)(TABLE_NAME, "ScheduleTimeUnitId", 0)
        End Get
        Set(value As Integer)
            ' The operator defaults to "=". Passing "<>" or ">" changes how the value is compared,
            ' as ValidateRecordUsingDatabase does with "<>".
            SetFilter(TABLE_NAME, "ScheduleTimeUnitId", DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
	''' <summary>
	''' Filter By Schedule Time Unit Code
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Property ScheduleTimeUnitCode(Optional arithOperator As String = "=") As String 
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, "ScheduleTimeUnitCode", "")
        End Get
        Set(value As String)
			SetFilter(TABLE_NAME, "ScheduleTimeUnitCode", DbType.String, value, arithOperator)
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Filter By Schedule Time Unit Plural Code
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property ScheduleTimeUnitPluralCode(Optional arithOperator As String = "=") As String
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, "ScheduleTimeUnitPluralCode", "")
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, "ScheduleTimeUnitPluralCode", DbType.String, value, arithOperator)
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
	''' <summary>
	''' Filter By Description
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Property ScheduleTimeUnitDescription(Optional arithOperator As String = "=") As String 
        Get
            Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
        End Get
        Set(value As String)
			SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
	''' <summary>
	''' Filter By Deleted Date
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Property DeletedDate(Optional arithOperator As String = "=") As Date 
        Get
            Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
        End Get
        Set(value As Date)
			SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
        End Set
    End Property
    Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date) 
		SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
	End Sub


    ''' -----------------------------------------------------------------------------
	''' <summary>
	''' Filter By Plural Description
	''' </summary>
	''' -----------------------------------------------------------------------------
    Public Property ScheduleTimeUnitPluralDescription(Optional arithOperator As String = "=") As String
		Get
            Return GetFilterValue(Of String)(TABLE_NAME, "ScheduleTimeUnitPluralDescription", "")
        End Get
        Set(value As String)
            SetFilter(TABLE_NAME, "ScheduleTimeUnitPluralDescription", DbType.String, value, arithOperator)
        End Set
    End Property

    ''' -----------------------------------------------------------------------------
	''' <summary>
	''' Filter By Created Date Time
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date 
        Get
            Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
        End Get
        Set(value As Date)
			SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
        End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date) 
		SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
	End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Filter By Concur Time Stamp
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte() 
        Get
            Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
        End Get
        Set(value As Byte())
            SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
        End Set
    End Property

    Public Sub New()
        ' Every new filter starts with the default deleted-date parameter for this table.
        AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

#End Region '"Public Classes"

End Class 'FilterArguments Class


	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Field Names of the ScheduleTimeUnit Object (in Table ScheduleTimeUnit)
	''' </summary>
	''' <remarks>To be used in named 'Db shared' Linq Queries</remarks>
	''' -----------------------------------------------------------------------------
    Partial Public Class FieldNames
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const ScheduleTimeUnitCode As String = "ScheduleTimeUnitCode"
        Public Const ScheduleTimeUnitPluralCode As String = "ScheduleTimeUnitPluralCode"
        Public Const ScheduleTimeUnitPluralDescription As String = "ScheduleTimeUnitPluralDescription"
        Public Shared Function ToArray() As String()
            ' This field order matches the columns in mDataTableInit and GetOpenRecordSelect.
            ' InitDataRow and GetFieldNames both read from this list.
            Return New String() {
                    "ScheduleTimeUnitId",
                    FieldNames.ScheduleTimeUnitCode,
                    FieldNames.ScheduleTimeUnitPluralCode,
                    "ScheduleTimeUnitDescription",
                    FieldNames.DeletedDate,
                    FieldNames.ScheduleTimeUnitPluralDescription,
                    FieldNames.CreatedDateTime,
                    FieldNames.ConcurTimeStamp
                    }
        End Function
    End Class

#End Region

End Class
