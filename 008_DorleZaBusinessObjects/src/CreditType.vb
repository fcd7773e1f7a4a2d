Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.Text

''' <summary>
''' This file contains comments which are designed to be used by the 
''' GenBase.vb file in SeltaRen to generate this file.
'''   
''' OrderByFields: Description
'''   Default = Description
'''   If it is sorted in a different way, it should always be sorted in this way when 
'''   shown in SQL Server management systems, so please update it here.
''' </summary>
<DataContract>
Partial Public Class CreditType
    Inherits BaseBusinessClass
#Region " Auto Generated Code above here "

    ''' <summary>
    ''' This string is both the column name and the name of the CreditTypeDescription property.
    ''' GetPropertysFieldName matches member names against it, so the property and the column
    ''' must keep this same name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CreditTypeDescription"
    Public Const ClassNameToText As String = "Credit Type"
    ''' <summary>
    ''' The name is bracketed and schema-qualified because it is passed as-is to RadPropertyKey,
    ''' SetFilter and the delete and list helpers.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CreditType]"

#End Region

#Region " Business Logic goes in this region "

#Region "Fields"

    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage = "This record has been modified by another user."
    ''' <summary>
    ''' No WHERE clause here. ListAsDataTable adds the clause built from the filter arguments,
    ''' then LIST_SQL_ORDER_BY. The alias becomes the grid column header.
    ''' </summary>
    Const LIST_SQL As String = "SELECT CreditTypeID, " &
                                            "CreditTypeDescription As [Credit Type Description] " &
                                            "FROM [dbo].[CreditType]"

    ''' <summary>
    ''' Sorts by description, matching OrderByFields in the class summary.
    ''' </summary>
    Const LIST_SQL_ORDER_BY As String = " ORDER BY CreditTypeDescription"

#End Region

#Region "Properties"

    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a member used in a filter expression to its column. Only these five members are
    ''' allowed; any other name throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        Dim retStr As String

        Select Case m.Name

            Case "ID"
                retStr = CreditType.FieldNames.CreditTypeId
            ' This works only because DISPLAY_FIELDNAME equals the property name. Renaming
            ' either one makes CreditTypeDescription filters throw.
            Case CreditType.DISPLAY_FIELDNAME
                retStr = CreditType.DISPLAY_FIELDNAME
            Case "DeletedDate"
                retStr = CreditType.FieldNames.DeletedDate
            Case "CreatedDateTime"
                retStr = CreditType.FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                retStr = CreditType.FieldNames.ConcurTimeStamp
            Case Else
                Throw _
                    New NotSupportedException("Using the property '" & m.Name &
                                              "' in filter expressions is not supported.")
        End Select

        Return retStr

    End Function

    ''' <summary>
    ''' Gets or sets a value indicating whether generic UI controls (such as the grid, edit and add new 
    ''' panels and data workspace display) can allow modification of data via generic UI.
    ''' This is different from CanEdit which allows the 'wrapper' class to control read only access via
    ''' its subclass.
    ''' 
    ''' e.g, Some entities typically created by standard software interfaces or by software processes 
    ''' should not be modified via generate UI display such as the default window with the list manager 
    ''' and work space data display. Some examples of such entities are the AuditHeader and AuditDetail
    ''' entities, GST rates entities.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            ' Generic grids and edit panels get a read-only view. Changes must go through this
            ' class's own save and delete methods.
            Return False
        End Get
    End Property

    Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Only the description is shown. ToString and the duplicate-description check both treat
    ''' this text as the record's identity.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.CreditTypeDescription)
            Return sb.ToString
        End Get
    End Property

    Overrides ReadOnly Property FindMember As String
        Get
            Return CreditType.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return CreditType.FieldNames.CreditTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return CreditType.FieldNames.CreditTypeId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return CreditType.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return CreditType.TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Once set, this property remains true until SaveRecord is called.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "General database table field properties"
    ''' <summary>
    ''' Get or set Id.
    ''' </summary>
    ''' <value>Unique identifier |Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks>Database column: CreditTypeID, Integer, 4</remarks>
    Overrides Property ID() As Object
        Get
            ' A new or cleared row reads as 0. OpenRecord, DeleteRecord, RecordData and the
            ' uniqueness check all treat 0 as "not yet saved".
            If IsDBNull(mDataRow(CreditType.FieldNames.CreditTypeId)) Then
                Return 0
            Else
                Return mDataRow(CreditType.FieldNames.CreditTypeId)
            End If
        End Get

        Set(ByVal oValue As Object)
            ' Nothing and DBNull are both stored as DBNull, so the getter then returns 0.
            If oValue Is Nothing OrElse IsDBNull(oValue) Then
                mDataRow.Item(CreditType.FieldNames.CreditTypeId) = DBNull.Value
            Else
                mDataRow.Item(CreditType.FieldNames.CreditTypeId) = oValue
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get or set CreditTypeDescription.
    ''' </summary>
    ''' <value>Description of this credit type | String 50 characters</value>
    ''' <returns>String</returns>
    ''' <remarks>Database column: CreditTypeDescription, varchar, 50</remarks>
    <System.ComponentModel.DisplayName("Description"), StringLength(50), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME),
    Required(ErrorMessage:="Description is required")>
    Public Property CreditTypeDescription() As String
        Get
            ' CStr would throw on DBNull. Rows built from mDataTableInit hold "" by default,
            ' so a new record reads as empty.
            Return CStr(mDataRow(CreditType.DISPLAY_FIELDNAME))
        End Get

        Set(ByVal oValue As String)
            ' The value is trimmed before it is stored, so the uniqueness check and
            ' StringLength(50) see the trimmed text: "  Write Off " is stored as "Write Off".
            ' Trim turns Nothing into "", which ValidateRecord then rejects.
            mDataRow.Item(CreditType.DISPLAY_FIELDNAME) = Trim(oValue)
        End Set
    End Property

    ''' <summary>
    ''' Get or set DeletedDate.
    ''' </summary>
    ''' <value>Date/time WHEN record was deleted. | Date/time</value>
    ''' <returns>Date/time</returns>
    ''' <remarks>Database column: DeletedDate, datetime, 8</remarks>
    <System.ComponentModel.DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     RadPropertyKey(TABLE_NAME, CreditType.FieldNames.DeletedDate)>
    Public Property DeletedDate() As Date
        Get
            ' CDate would throw on DBNull. The column default and AddNew both put
            ' EmptyDateValue here instead.
            Return CDate(mDataRow(CreditType.FieldNames.DeletedDate))
        End Get

        Set(ByVal oValue As Date)
            ' A default Date is stored as EmptyDateValue, so "not deleted" has only one stored
            ' form. RecordIsDeleted is updated in the same step so it always matches the
            ' column.
            If oValue = Nothing Then oValue = Constants.EmptyDateValue
            RecordIsDeleted = (oValue <> Constants.EmptyDateValue)
            mDataRow.Item(CreditType.FieldNames.DeletedDate) = oValue
        End Set
    End Property


    ''' <summary>
    ''' Get or set CreatedDateTime.
    ''' </summary>
    ''' <value>System Field |Date/time</value>
    ''' <returns>Date/time</returns>
    ''' <remarks>Database column: CreatedDateTime, datetime, 8</remarks>
    <System.ComponentModel.DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     RadPropertyKey(TABLE_NAME, CreditType.FieldNames.CreatedDateTime)>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' With no value this returns Nothing, which for a Date is Date.MinValue.
            If IsDBNull(mDataRow(CreditType.FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(CreditType.FieldNames.CreatedDateTime))
            End If
        End Get
    End Property


    ''' <summary>
    ''' Get or set ConcurTimeStamp.
    ''' </summary>
    ''' <value>System Field |Byte array</value>
    ''' <returns>Byte array</returns>
    ''' <remarks>Database column: ConcurTimeStamp, timestamp, 8</remarks>
    <System.ComponentModel.DisplayName("Concur Time Stamp"), UIHint("HiddenInput"),
    RadPropertyKey(TABLE_NAME, CreditType.FieldNames.ConcurTimeStamp)>
    Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A record that has never been saved has no timestamp and returns Nothing. The
            ' INSERT output fills it after the first save.
            If IsDBNull(mDataRow(CreditType.FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(CreditType.FieldNames.ConcurTimeStamp)
            End If
        End Get

        Set(ByVal oValue As Byte())
            mDataRow.Item(CreditType.FieldNames.ConcurTimeStamp) = oValue
        End Set
    End Property

#End Region

#Region "Methods that work on only this instance of the object"

    ''' <summary>
    ''' Clear all current values and create a new blank row in the DataTable, ready for user to add a new record.
    ''' </summary>
    ''' <remarks></remarks>
    Overrides Sub AddNew()
        ' mbIsNew decides between INSERT and UPDATE in SaveRecordDbCommandCreate, and between
        ' the Added and Updated events.
        mbIsNew = True
        OldId = 0 'clear any reference to an existing record, must come BEFORE 1st reference of "ID"
        RecordIsDeleted = False
        ' The new row takes its defaults from mDataTableInit: ID 0, description "",
        ' DeletedDate EmptyDateValue, no timestamp.
        mDataRow = CreateDataRow()
        ' Uses the local clock. The INSERT does not send this column, so this value exists
        ' only in the row until the record is reopened.
        mDataRow.Item(CreditType.FieldNames.CreatedDateTime) = Date.Now
        mDataRow.Item(CreditType.FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' A new record will be created based on the contents of the current record
    ''' Once saved, the only difference will be the primary key.
    ''' </summary>
    ''' <remarks></remarks>
    Overrides Sub Clone()
        ' Every other value is kept, including DeletedDate. The next save inserts because
        ' mbIsNew is True, and on insert ConcurTimeStamp is an output only.
        mbIsNew = True
        OldId = 0 'clear any reference to an existing record

        ' With ID 0, the uniqueness check compares against every row. A clone whose
        ' description is unchanged therefore fails validation until the description is edited.
        mDataRow.Item(CreditType.FieldNames.CreditTypeId) = 0

    End Sub

    ''' <summary>
    ''' Determine if a record exists matching the specified filter arguments.
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' This function defaults to a deleted date value set. 
    ''' </remarks>
    Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Determine if an active (not deleted) record exists with the specified ID.
    ''' </summary>
    ''' <param name="value">Identifer of record to check for, of type ID</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull ID means no record. Any other value must convert with CInt.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' This throwaway instance exists only to get an empty row with this table's columns
        ' and defaults. InitDataRow copies the FieldNames columns onto the given row.
        Dim newRow = New CreditType(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, newRow, CreditType.FieldNames.ToArray())
    End Sub

    Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Overrides Function GetFieldNames() As String()
        Return CreditType.FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Read all values from database for given primary key and set up "me" collection object
    ''' </summary>
    ''' <param name="value">Identifer of record to be opened</param>
    ''' <remarks></remarks>
    Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' ID 0 means an unsaved record and is rejected before any database call. CInt throws
        ' on DBNull or text that is not numeric.
        If CInt(value) = 0 Then Return _
            New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not " & _
                                                                       "been specified.")
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    '''  Populate the record with data
    ''' </summary>
    ''' <param name="filterArgs">Criteria used to select record</param>
    ''' <remarks></remarks>
    Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Populate the record with data
    ''' </summary>
    ''' <param name="creditTypeDescription">Description of this credit type</param>
    ''' <remarks></remarks>

    Function OpenRecordByCreditTypeDescription(creditTypeDescription As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The argument is not trimmed here, unlike the property setter. Callers must pass
            ' trimmed text to match stored values.
            .CreditTypeDescription = creditTypeDescription
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function


    Function RecordExistsForCreditTypeDescription(creditTypeDescription As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CreditTypeDescription = creditTypeDescription
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "Save record"

    Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function

    ''' <summary>
    ''' Create suitable sql for upsert and save the record then create audit if required.
    ''' </summary>
    ''' <remarks>
    ''' Uses default UPSERT sql code which uses the current ConcurTimeStamp value to provide concurrency checks
    ''' This code will also set ConcurTimeStamp to the correct value AFTER the Upsert operation has been completed
    ''' Also sets the Id field to the inserted record
    ''' Override this function if the table will not contain a ConcurTimeStamp field.
    ''' </remarks>
    Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim oRet As New MethodResult
        ' The event is chosen before saving because a successful save sets mbIsNew to False.
        Dim myEvent As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.Added, IObjectEvents.zalbeRexAction.Updated)

        ' Server and WcfServer clients hand the whole save to DalvaVanProvider. Validation, the
        ' concurrency check, audit and the ID/timestamp read-back below run only on the direct
        ' path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.WcfServer
                Dim oRetProvider = New MethodResult
                Dim success = mSysArgs.DalvaVanProvider.SaveRecordData(Me, oRetProvider.ErrorMessage)
                If success Then
                    If broadCastEvents Then
                        [Broadcast](myEvent, ID)
                    End If
                    oRetProvider.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oRetProvider.Result = IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return oRetProvider
            Case Else
                ' Reset on every attempt. It is set True only when the UPDATE matched no row.
                ReOpenRequired = False

                Dim errors = ValidateRecord()
                ' Database checks add to the same list, so all errors are returned together
                ' and nothing is written while any remain.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then Return New MethodResult(errors)
                ' With no changes, this returns Success without touching the database. There
                ' is no audit, no broadcast, and ConcurTimeStamp stays the same.
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Try
                    Dim dbCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE's WHERE includes the loaded ConcurTimeStamp. A save by anyone
                    ' else since loading changes it, so no row matches. ExecuteNonQuery counts
                    ' only the UPDATE, not the SELECT that assigns variables. ReOpenRequired
                    ' tells the caller to reload before retrying.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyCheckFailed)
                    End If

                    If mbIsNew Then
                        ' ReturnId comes from SCOPE_IDENTITY, so it is the identity created by
                        ' this INSERT's scope.
                        mDataRow.Item(CreditType.FieldNames.CreditTypeId) = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
                    End If

                    If "ConcurTimeStamp".Length > 0 Then
                        ' The new timestamp must be stored, or the next UPDATE's WHERE will
                        ' not match and will report a concurrency failure.
                        mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
                    End If

                    ' Runs while the row still holds its pending changes. AcceptChanges then
                    ' makes the current values the original ones.
                    SaveRecordAudit(myEvent)

                    mDataRow.AcceptChanges()

                    ' OldId is taken after a successful save only. Later UPDATEs and
                    ' IsTimeStampCurrent use it as the key.
                    If broadCastEvents Then [Broadcast](myEvent, ID)
                    ' set old id
                    OldId = ID
                    'now false 
                    mbIsNew = False

                    oRet.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception becomes a failed result. The row changes are not accepted
                    ' and mbIsNew is left as it was, so a retry takes the same INSERT or
                    ' UPDATE path.
                    oRet = New MethodResult("Error Saving Credit Type", ex)
                End Try
        End Select

        Return oRet

    End Function


#End Region

#Region "Save checked list data"

    Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, _
                                           parentObjectTypeName As String, parentId As Object, _
                                           checkedValues() As Object, unCheckedValues() As Object, _
                                           optionalArgument As Object) As IMethodResult
        ' Server and WcfServer clients pass the checked and unchecked values to
        ' DalvaVanProvider. A False result becomes DataProviderError.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.WcfServer
                Dim oRetProvider As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, _
                               checkedValues, unCheckedValues, optionalArgument, _
                               oRetProvider.ErrorMessage) Then
                    oRetProvider.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oRetProvider.Result = IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return oRetProvider
            Case Else
                Dim parentArgument As Integer = CInt(parentId)
                Dim filterArgs = New FilterArguments
                For count = 0 To checkedValues.Length - 1
                    Dim recordId As Integer = CInt(checkedValues(count))
                    filterArgs.ClearFilterParameters()

                    If Not RecordExists(filterArgs) Then
                        AddNew()

                        Dim result As IMethodResult = SaveRecord(False)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                    End If
                Next

                For count = 0 To unCheckedValues.Length - 1
                    Dim recordId As Integer = CInt(unCheckedValues(count))
                    filterArgs.ClearFilterParameters()
                    filterArgs.Id() = recordId

                    If RecordExists(filterArgs) Then
                        EnforceDelete = True
                        Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                    End If
                Next
                filterArgs = Nothing

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

#End Region

#Region "SaveRecord using Dapper Object"

    Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region "SaveRecord via explicit SQL statement"

    ''' <summary>
    ''' SaveRecord passes mbIsNew as bIsInsert, so the statement type and the parameter
    ''' directions agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim dbCmd As DbCommand
        If mbIsNew Then
            dbCmd = CreateInsertDbCommand(myDb)
        Else
            dbCmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)
        Return dbCmd
    End Function

    Protected Overloads Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim sb = New StringBuilder
        sb.Append("INSERT INTO [dbo].[CreditType](")
        sb.Append(CreditType.DISPLAY_FIELDNAME)
        sb.Append(", " & CreditType.FieldNames.DeletedDate)
        sb.Append(") VALUES(")
        sb.Append(" @" & CreditType.DISPLAY_FIELDNAME)
        sb.Append(", @" & CreditType.FieldNames.DeletedDate)
        ' SCOPE_IDENTITY limits the read-back to this INSERT's new row. The same SELECT
        ' returns that row's first timestamp.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditType] " &
                  "WHERE " & CreditType.FieldNames.CreditTypeId & "= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    Protected Overloads Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand

        Dim sb = New StringBuilder
        sb.Append("UPDATE [dbo].[CreditType] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        ' WhereId is OldId, the key the record was loaded with. The timestamp condition is the
        ' optimistic concurrency check.
        sb.Append(" WHERE " & CreditType.FieldNames.CreditTypeId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditType] WHERE " & CreditType.FieldNames.CreditTypeId & "=@WhereId")
        Dim dbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' OldId is used rather than ID, so changing ID in memory does not change which row is
        ' updated.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)

        Return dbCommand
    End Function

    ''' <summary>
    ''' Adds the parameters to a DbCommand ready for use in SaveRecord
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="myDbCommand"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, CreditType.DISPLAY_FIELDNAME, DbType.String, CreditTypeDescription)

        myDb.AddInParameter(myDbCommand, CreditType.FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' The cast requires a SqlCommand, so this save path works only on a SQL Server
        ' Database.
        Dim param = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' A new row has no prior timestamp. The value comes back from the SELECT after the
            ' INSERT.
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            ' The loaded timestamp is sent for the WHERE check, and the new value comes back
            ' in the same parameter.
            param.Value = ConcurTimeStamp
        End If

        ' Added for both statements. On UPDATE the SQL just copies WhereId into it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region "Validation"

    ''' <summary>
    ''' Validate object properties prior to save
    ''' Returns a tuple List of field name and warning message.
    ''' </summary>
    ''' <returns>Any validation errors</returns>
    ''' <remarks>Operates on current record (i.e. me.*)</remarks>
    Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Only emptiness is checked here. Whitespace-only input is already "" after the
        ' setter's Trim. The 50-character limit comes from the StringLength attribute and is
        ' not checked here.
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(CreditTypeDescription) Then
            errors.Add(New ValidateRecordResult(CreditType.DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Validates various parts of the object against the database.
    '''  <see cref="ValidateRecord"/>
    ''' </summary>
    ''' <param name="errors">List of Tuple(Of field name, warning message)</param>
    ''' <remarks>Operates on current record (i.e. me.* ), also checks against Database.
    ''' The list is updated with any validation errors found.</remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Compares the stored, trimmed description. Id("<>") = ID excludes this record
            ' itself; a new record has ID 0 and is compared with every row.
            .CreditTypeDescription = CreditTypeDescription
            .Id("<>") = ID
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(CreditType.DISPLAY_FIELDNAME, "A record with this Description " &
                            "already exists.  Note: Check for any deleted record(s) " &
                            "which may conflict and reactivate if necessary."))
        End If

        ' The timestamp is checked here before the UPDATE runs, so a stale record is reported
        ' as a validation error rather than a zero-row update.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

#Region "Concurrency Check"

    ''' <summary>
    ''' Checks whether ConcurTimeStamp stored for this record still matches
    ''' the field value in the database
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The check uses OldId and the timestamp loaded with the record, the same pair the
            ' UPDATE's WHERE uses.
            .Id() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region "DeleteRecord"

    ''' <summary>
    ''' Delete this row, and cascade to delete child records.
    ''' </summary>
    ''' <param name="value">Identifer of record to be deleted</param>
    ''' <remarks>
    ''' An already deleted record is reported as successfully deleted.
    ''' </remarks>
    Overrides Function DeleteRecord(ByVal value As Object,
                                    broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Only a boxed Integer 0 equals 0 here. A Long 0 or the string "0" does not match, and
        ' goes on to OpenRecord.
        If value.Equals(0) Then Return _
            New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & _
                             " & record where CreditTypeID has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.WcfServer
                Dim oRetProvider As New MethodResult
                ' The provider receives EnforceDelete as well as ignoreWarnings. Broadcast
                ' sends value.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, oRetProvider.ErrorMessage) Then
                    If broadCastEvents Then [Broadcast](IObjectEvents.zalbeRexAction.Deleted, value)
                    oRetProvider.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oRetProvider.Result = IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return oRetProvider
            Case Else

                Try

                    ' Opens into Me, so the current row and OldId are replaced by the record
                    ' being deleted.
                    Dim oRet = OpenRecord(value)

                    ' Make sure this record hasn't already been deleted, as this will cause problems
                    ' for recursive deletes etc.  Return something more intuitive than "record
                    ' locked on different page" message.
                    If oRet.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate() < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return _
                        New MethodResult(IMethodResult.MethodResultStatus.Success)

                    If oRet.Result <> IMethodResult.MethodResultStatus.Success Then Return oRet

                    ' Warnings are always ignored at this step; only errors stop the delete.
                    oRet = DeleteRecordOK(value, True)
                    If oRet.Result <> IMethodResult.MethodResultStatus.Success Then Return oRet

                    ' Children are handled first. A failure there returns before the parent
                    ' row command runs.
                    oRet = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If oRet.Result <> IMethodResult.MethodResultStatus.Success Then Return oRet

                    Dim filterArgs As New FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = value
                    End With

                    ' NB: We should override this function is table will not contain a DeletedDate field

                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    RecordIsDeleted = True

                    'create Audit Record
                    DeleteRecordAudit()

                    If broadCastEvents Then [Broadcast](IObjectEvents.zalbeRexAction.Deleted, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' This SqlException error number is reported through the foreign-key
                    ' constraint message. Any other exception gets the generic delete message.
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Credit Type' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select


    End Function

    ''' <summary>
    ''' Credit types have no local delete conditions. The direct-path branches only pass through
    ''' messages already on oRet.
    ''' </summary>
    Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim oRet As New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.WcfServer
                ' The provider fills ErrorMessage and WarningMessage on oRet. Any False result
                ' is reported as Failure.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oRet.ErrorMessage, oRet.WarningMessage, ignoreWarnings) Then
                    oRet.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oRet.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return oRet
            Case Else
                Dim displayField = ClassNameAsWords
                If Len(oRet.ErrorMessage) > 0 Then
                    Return oRet
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(oRet.WarningMessage) > 0 Then
                    Return oRet
                End If

                oRet.Result = IMethodResult.MethodResultStatus.Success
                Return oRet
        End Select


    End Function

    Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean,
                                            ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built from mSysArgs alone, so it does not share
        ' mDbTransaction.
        Return DeleteRecordsByIds(New CreditType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes all active records
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overrides Function DeleteAllRecords() As IMethodResult
        ' The only filter is the default DeletedDate parameter that the FilterArguments
        ' constructor adds.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean,
                                                ignoreWarnings As Boolean) As IMethodResult
        Try
            ' There are no child tables, so this always succeeds.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Credit Type", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments

        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

#End Region

#Region "ReActivateRecord"

    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then Exit Sub

        ' A separate instance is used, so Me's row, OldId and flags are not affected.
        Dim myCreditType As New CreditType(mSysArgs, mDbTransaction)
        Dim oRet = myCreditType.OpenRecord(value)
        If oRet.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(oRet.ErrorMessage)

        ' Example: a record deleted at 10:00 gives 09:59 here, which is passed to
        ' ReActivateChildRecords.
        Dim originalDeletedDate As Date = myCreditType.DeletedDate.AddMinutes(-1)  ' Ensure we don't reactivate a record that has been deleted within the last minute
        myCreditType.DeletedDate() = Constants.EmptyDateValue
        ' Any result other than Success throws ApplicationException with its message.
        oRet = myCreditType.SaveRecord()
        If oRet.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(oRet.ErrorMessage)

        'it's usually good to reactivate child records as well which were deleted at the same time the parent record was deleted
        'If you don't want to do this, simply override this method and provide an empty method body (or just return without doing anything)
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Empty because credit types have no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)
    End Sub

#End Region

#Region "List Collection of Objects"

    ''' <summary>
    ''' Return a collection of Credit Type objects, given specified criteria
    ''' </summary>
    ''' <returns>Collection of objects</returns>
    ''' <remarks>Called directly by calling routine</remarks>
    Public Function CreditTypes() As IQueryable(Of CreditType)
        Return CreditTypes(New FilterArguments)
    End Function


    ''' <summary>
    ''' Return a collection of Credit Type objects, given specified criteria
    ''' </summary>
    ''' <returns>Collection of objects</returns>
    ''' <remarks>
    ''' Do not modify the column list in the SELECT statement, as this is the way it was 
    ''' optimised to be for the restoration of synonyms.
    ''' </remarks>
    Private Function CreditTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of CreditType)
        ' The column list must stay in the order of GetOpenRecordSelect, because each row is
        ' handed to OpenRecordByDataRow.
        Dim mArr As New List(Of CreditType)

        Dim sql = "SELECT  CreditTypeID, CreditTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CreditType]"

        Dim sqlWhere As String = String.Empty
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim referrer As CreditType
        For Each datRow As DataRow In datTable.Rows
            referrer = New CreditType(mSysArgs, mDbTransaction)
            referrer.OpenRecordByDataRow(datRow)
            mArr.Add(referrer)
        Next

        ' The query has already run. LINQ applied to the returned IQueryable works in memory
        ' over this array.
        Return mArr.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Supply a DataTable containing the data to be listed.
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>
    ''' Uses default filters
    ''' </remarks>
    Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Supply a DataTable containing the data to be listed.
    ''' </summary>
    ''' <param name="filterArgs">Filter parameters</param>
    ''' <returns>DataTable</returns>
    ''' <remarks>
    ''' Uses default sql code
    ''' </remarks>
    Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.WcfServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim selectField, fromTables, orderBy, groupBy As String
                ' Only an empty argument is supported; in VB, Nothing also matches "". Any
                ' other value throws.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectField = LIST_SQL
                        orderBy = LIST_SQL_ORDER_BY
                        groupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim whereField As String = CreateWhereFromArrayList(filterArgs)

                Using myDbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectField, whereField, orderBy, groupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select

    End Function

    ''' <summary>
    ''' Return DataTable of Credit Type for populating a Combo box control
    ''' </summary>
    ''' <returns>DataTable</returns>
    ''' <remarks>
    ''' ValueMember is the value of the primary key. DisplayMember is the value of the Credit Type Description.
    ''' </remarks>
    Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim selectField, fromTables, whereField, orderBy, groupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                orderBy = ""
                selectField = "SELECT  [dbo].[CreditType].CreditTypeID As [ID], [dbo].[CreditType].CreditTypeDescription AS [Description] " &
                    "FROM [dbo].[CreditType]"
                ' Sorted ascending by description so drop-downs list entries alphabetically.
                orderBy = " ORDER BY [dbo].[CreditType].CreditTypeDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereField = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectField, whereField, orderBy, groupBy)

    End Function

    ''' <summary>
    ''' Tests whether a row is unique given a DataTable as created for the 
    ''' FetchListForComboControl function.  The row tested should EXACTLY match
    ''' the DataTable's columns and to test for uniqueness against the primary 
    ''' key they MUST be named the same as the primary key fields!
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>
    ''' NB: the DataTable created also has a description field which is not
    ''' tested - it is purely for display purposes.
    ''' </remarks>
    Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Drop-down uniqueness is tested on description only. GetMappedFieldNames maps the
        ' name to the DataTable's column name.
        Dim fields() As String = {CreditType.DISPLAY_FIELDNAME}

        'Get the fieldNames mapped as they will be used in the data table.
        fields = GetMappedFieldNames(fields)

        'call to the DataTable extension function in Torvovia.Core.Data.vb.
        Return (IsRecordUniqueInDataTable(datTable, row, fields))
    End Function

    ''' <summary>
    ''' Uses default sql code to produce list
    ''' Returns DataTable
    ''' </summary>
    Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        ' An empty ORDER BY means this overload adds no sorting.
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing argument is replaced, so it gets the constructor's default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim selectField, fromTables, groupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectField = "SELECT [dbo].[CreditType].CreditTypeID AS [ID], [dbo].[CreditType].CreditTypeDescription AS [Description], " &
                    "[dbo].[CreditType].DeletedDate AS [Deleted Date], [dbo].[CreditType].ConcurTimeStamp AS [Concur Time Stamp] " &
                    "FROM [dbo].[CreditType] "
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectField, sqlWhere, orderBySql, groupBy)

    End Function

#End Region

#Region "FetchDataSet"

    ''' <summary>
    ''' Generic FetchDataSet function
    ''' </summary>
    ''' <param name="fetchName"></param>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' try and copy this code into the SQLData component and then you will have an example of how to implement 
    ''' the fetchName functionality
    ''' </remarks>
    Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.WcfServer

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                ' No fetch names exist on the direct path, so every call throws.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select

        End Select

    End Function

#End Region

#Region "Generic PerformGenericOperation"

    ''' <summary>
    ''' Data access layer, generic functions
    ''' </summary>
    ''' <param name="methodName">Name of function in Access code file to call. </param>
    ''' <param name="szData">Parameter to pass to function. (optional)</param>
    ''' <param name="errmsg">Error message, by reference</param>
    ''' <returns>Boolean</returns>
    ''' <remarks>called directly by Generic call interface.
    ''' Also handles server side processing of required function to
    ''' be implemented via a client call - it could be local or server side
    ''' </remarks>
    Public Overrides Function PerformGenericOperation( _
       ByVal methodName As String, ByVal szData As String, _
       ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.WcfServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' No method names exist on the direct path. Every call returns False with
                ' errmsg set.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        PerformGenericOperation = False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Client side function to process generic call interfaces.
    ''' Also handles server side processing of required function to
    ''' be implemented via a client call - it could be local or server side.
    ''' Requires a dataset object set up with one or more DataTables.
    ''' </summary>
    ''' <param name="fetchName">Name of function to call, any function call added to Access Code file gets this treatment automatically</param>
    ''' <param name="dsData">Object containing collection of data tables</param>
    ''' <param name="errMsg">Error message, by reference</param>
    ''' <returns>Boolean</returns>
    ''' <remarks>Called by generic call interface</remarks>
    Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.WcfServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

#End Region

#Region "Custom List and Fetch functions"

    ''' <summary>
    ''' Return a collection of Credit Type objects, given specified criteria
    ''' </summary>
    ''' <returns>Collection of objects</returns>
    ''' <remarks>Called directly by calling routine</remarks>
    Public Overloads Function ListAsCreditTypes() As List(Of CreditType)
        ' Passes Nothing rather than a new FilterArguments, so the constructor's default
        ' DeletedDate parameter does not apply here as it does in CreditTypes().
        Return ListAsCreditTypes(Nothing)
    End Function
    ''' <summary>
    ''' Return a collection of Credit Type objects, given specified criteria
    ''' </summary>
    ''' <returns>Collection of objects</returns>
    ''' <remarks>
    ''' Do not modify the column list in the SELECT statement, as this is the way it was 
    ''' optimised to be for the restoration of synonyms.
    ''' </remarks>
    Private Overloads Function ListAsCreditTypes(ByVal filterArgs As IFilterArguments) As List(Of CreditType)
        Dim mArr As New List(Of CreditType)

        ' Same column order as GetOpenRecordSelect, for OpenRecordByDataRow.
        Dim sql = "SELECT  CreditTypeID, CreditTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CreditType]"

        Dim sqlWhere As String = String.Empty
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim referrer As CreditType
        For Each datRow As DataRow In datTable.Rows
            referrer = New CreditType(mSysArgs, mDbTransaction)
            referrer.OpenRecordByDataRow(datRow)
            mArr.Add(referrer)
        Next

        Return mArr
    End Function

#End Region

#Region "List Collection of Objects for the given property(ies)"

    ''' <summary>
    ''' Return a collection of Credit Type objects, given specified criteria
    ''' </summary>
    ''' <returns>Collection of objects</returns>
    ''' <remarks>Called directly by calling routine</remarks>
    Public Function CreditTypesByDeletedDate(value As Date) As IQueryable(Of CreditType)
        Dim filterArgs = New FilterArguments()
        ' Selects records whose DeletedDate is on or after value.
        filterArgs.DeletedDate(">=") = value
        Return CreditTypes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs = New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCreditTypesByDeletedDate(value As Date) As List(Of CreditType)
        Dim filterArgs = New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsCreditTypes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs = New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs = New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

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


#End Region

#Region "NewCommon Subroutine and Overrideables"

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ' ClassNameAsWords appears in the delete failure messages.
        ClassNameAsWords = ClassNameToText

        'indicate that this table contains a DeletedDate field (enabling archive methods)
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Provides standard column order for SELECT from this table.  
    ''' If you change the select for the table below, you MUST also modify this 
    ''' function to match it, otherwise your DataRow will not match and you will get an 
    ''' error.
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks>Used to make maintaining the code a bit easier!</remarks>
    Overrides Function GetOpenRecordSelect() As String

        ' The same text is repeated in FieldNames.OpenRecordSelect, CreditTypes and
        ' ListAsCreditTypes, and matches the column order of mDataTableInit. All of them must
        ' change together.
        Return "SELECT  CreditTypeID, CreditTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CreditType]"
    End Function

    Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Creates a row first when none exists, so the values have somewhere to go.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            ' Taking OldId from the incoming ID makes the next save update that row. ID 0
            ' marks the record as new. CInt throws if the ID column holds DBNull.
            OldId = ID
            mbIsNew = (CInt(mDataRow.Item(CreditType.FieldNames.CreditTypeId)) = 0)
            RecordIsDeleted = (DeletedDate() <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Creates and sets up the getTable structure in the DataTable (mDataTable)
    ''' </summary>
    ''' <remarks>
    ''' This function was auto-generated from database table [dbo].[CreditType].
    '''  </remarks>
    Protected Overrides Sub mDataTableInit()
        ' Columns are in SELECT order. CreatedDateTime has no default and stays DBNull until
        ' AddNew sets it. ConcurTimeStamp is empty on new rows, so its getter returns Nothing.
        mDataTable = New System.Data.DataTable

        With mDataTable
            Dim col As New DataColumn("CreditTypeID", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(CreditType.DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(CreditType.FieldNames.DeletedDate, GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn(CreditType.FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(col)
            col = New DataColumn(CreditType.FieldNames.ConcurTimeStamp, GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With

    End Sub

#End Region

#End Region

End Class
