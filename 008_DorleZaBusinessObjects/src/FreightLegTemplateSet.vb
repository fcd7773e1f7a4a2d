Imports System.Text
Imports Torvovia
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Reflection

''' <summary>
''' Business object for one freight leg template set row, held in a single DataRow (mDataRow). Web
''' and Win clients route saves, deletes and lists to the remote data provider; other client types
''' run SQL directly against SQL Server.
''' </summary>
<Runtime.Serialization.DataContract()>
Public Class FreightLegTemplateSet
    Inherits Torvovia.Core.BaseBusinessClass
    Public Const DISPLAY_FIELDNAME As String = "FreightLegTemplateSetDescription"
    Public Const ClassNameToText = "Freight Leg Template Set"
    Public Const TABLE_NAME = "[dbo].[FreightLegTemplateSet]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added as a validation error when the stamp check before saving fails.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#Region "Base Table Dimensions"

    'Display field. When changing this field, be sure to change the column number 
    '    used in the sub for displaying records in the list box.
    Private Const LIST_SQL As String = "SELECT FreightLegTemplateSetId, FreightLegTemplateSetCode As [Freight Leg Template Set Code], " & _
    "FreightLegTemplateSetDescription As [Freight Leg Template Set Description] " & _
  "FROM [dbo].[FreightLegTemplateSet]"

    '    The "order by" is not included in Listsql as it is also used when fetching
    '        the primary ID
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FreightLegTemplateSetDescription"

#End Region

    '-----------------------------------------------------------------------
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

#Region "Generic Properties"
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        ' Maps property names used in filter expressions to column names. A property not listed
        ' here throws NotSupportedException, so a new filterable property must be added to this
        ' list.
        Select Case m.Name
            Case "ID"
                Return "FreightLegTemplateSetId"
            Case "FreightLegTemplateSetCode"
                Return "FreightLegTemplateSetCode"
            Case DISPLAY_FIELDNAME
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

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

    '   Special Variables

#Region "Uniqueness Variables"
    Public Overrides Function ToString() As [String]
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim desc As New StringBuilder

            '    Append Mandatory Data
            If desc.Length > 0 Then desc.Append(", ")
            ' The builder is still empty, so no separator is added. UniqueDescription is just the
            ' code, and ToString therefore shows the code, not the description.
            desc.Append(FreightLegTemplateSetCode)

            Return desc.ToString
        End Get
    End Property

    '   These are used for error handling and associates field names to user
    '         friendly labels
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "FreightLegTemplateSetCode"
        End Get
    End Property

#End Region

#Region "Common Properties"

    '    This should create a public read-only property called "ID".
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "FreightLegTemplateSetId"
        End Get
    End Property

    '    Fieldname that contains the primary key; mostly used for combo controls
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "FreightLegTemplateSetId"
        End Get
    End Property

    '   Display field name
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    '    Table Name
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

#End Region

#Region "Properties"

    'Primary Key value
    Public Overrides Property ID() As Object
        Get
            ' DBNull reads as 0, so callers test for 0, not DBNull, to detect an unsaved record.
            If IsDBNull(mDataRow("FreightLegTemplateSetId")) Then Return 0
            Return mDataRow("FreightLegTemplateSetId")
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then mDataRow("FreightLegTemplateSetId") = DBNull.Value : Exit Property
            mDataRow("FreightLegTemplateSetId") = value
        End Set
    End Property

    ''' <summary>
    ''' Code
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Code")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[FreightLegTemplateSet]", "FreightLegTemplateSetCode")>
    <System.ComponentModel.DataAnnotations.StringLength(20)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")>
    Public Property FreightLegTemplateSetCode() As [String]
        Get
            ' The column default is an empty string, so a new record reads "" here rather than
            ' DBNull.
            Return mDataRow("FreightLegTemplateSetCode")
        End Get
        Set(ByVal value As [String])
            ' Values set through this property are stored trimmed, so "  AB " is saved, compared
            ' and checked for uniqueness as "AB".
            mDataRow("FreightLegTemplateSetCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Description
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Description")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[FreightLegTemplateSet]", DISPLAY_FIELDNAME)>
    <System.ComponentModel.DataAnnotations.StringLength(50)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
 Public Property FreightLegTemplateSetDescription() As [String]
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As [String])
            ' Trimmed the same way as the code, so a description of only spaces fails validation
            ' as empty.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Deleted Date (fn_get_DeletedDate)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Deleted Date")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[FreightLegTemplateSet]", "DeletedDate")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As DateTime)
            ' #12:00:00 AM# is the default Date value. It is treated as "not deleted" and stored
            ' as EmptyDateValue. Any other date marks the record deleted, so setting a date here
            ' is a soft delete and setting EmptyDateValue reactivates it.
            If value = #12:00:00 AM# Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Stamp order created date
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Created Date Time")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[FreightLegTemplateSet]", "CreatedDateTime")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' DBNull reads as the default Date value. The column has no default, so only rows from
            ' AddNew or from the database carry a real value.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return #12:00:00 AM# Else Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' Concurency time stamp
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Concur Time Stamp")>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[FreightLegTemplateSet]", "ConcurTimeStamp")>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' DBNull reads as Nothing, e.g. on a new record before its first insert.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing Else Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property
#End Region

#Region "Object Methods"
    Public Overrides Sub AddNew()
        '    Re-Initialize all class variables
        mbIsNew = True
        ' OldId 0 together with mbIsNew True makes the next save an INSERT, and the new row takes
        ' the column defaults from mDataTableInit.
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        '   Set default values
        mDataRow("CreatedDateTime") = DateTime.Now
        ' CreatedDateTime above only shows locally, because it is not in the INSERT column list.
        ' DeletedDate is sent, so this value is the one stored.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Every field value is kept, but the instance becomes a new record, so the next save
        ' inserts a copy. The code is kept as well, so that save fails the uniqueness check until
        ' the code is changed. The old stamp is not sent, because inserts use an output-only stamp
        ' parameter.
        mbIsNew = True
        OldId = 0
        mDataRow("FreightLegTemplateSetId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    '    Checks for existance of a record based on the primary key
    Public Overrides Function RecordExists(ByVal [value] As Object) As Boolean
        ' Only DBNull counts as "no record"; any other value is converted with CType and looked up
        ' by id.
        If IsDBNull([value]) Then
            Return False
        Else
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id() = CType([value], Int32)
            End With
            Return RecordExists(args)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A separate instance supplies a blank row with the column defaults, which serves as the
        ' template for filling dataRow.
        Dim rowtemplate As DataRow = New FreightLegTemplateSet(mSysArgs, mDbTransaction).mDataTable.NewRow

        InitDataRow(dataRow, rowtemplate, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    '   Alphabetical list of fields in the table.
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#End Region

#Region "Open/Fetch Record(s)"

    '   Retrieves a record(s) based on the value provided; the field to match against
    '     will be the "Findmember
    Public Overrides Function OpenRecord(ByVal [value] As Object) As IMethodResult
        ' CInt(Nothing) is 0 in VB, so a missing value is refused here as well. A non-numeric
        ' value throws InvalidCastException instead of returning an error result.
        If CInt([value]) = 0 Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Error, _
                                         "Unable to open record where Id has not been specified.")
        End If

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .Id() = CType([value], Integer)
        End With

        Return OpenRecordByFilterArguments(args)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Exact match on the argument as given. Unlike the property setter, it is not trimmed.
    ''' </summary>
    Public Function OpenRecordByFreightLegTemplateSetCode(ByVal freightLegTemplateSetCode As String) As IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .FreightLegTemplateSetCode("=") = freightLegTemplateSetCode
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    Public Function RecordExistsForFreightLegTemplateSetCode(ByVal freightLegTemplateSetCode As String) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .FreightLegTemplateSetCode("=") = freightLegTemplateSetCode
        End With
        Return RecordExists(args)
    End Function

#End Region

#Region "Save Commands"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    '   Save the "Current" record.  If the record is deleted then it
    '    will be undeleted.  This pattern should be used for ALL
    '    classes which support deletion.  It allows you a clear
    '    understanding that a record is going to be deleted or 
    '    undeleted.
    '    This is the main work-house in terms of validation and saving.
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As New Core.MethodResult
        Dim errors As List(Of IValidateRecordResult)

        Dim SavingAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            SavingAction = IObjectEvents.zalbeRexAction.Create
        Else
            SavingAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Web and Win clients hand the whole save to the remote data provider. None of the local
        ' validation, uniqueness check, SQL or audit below runs in that case, and events are
        ' broadcast only when the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WinClient
                Dim result2 As New Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result2.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(SavingAction, ID())
                    result2.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result2.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result2
        End Select

        'Reset Flags
        ReOpenRequired = False

        '    Check validation; can future date or name validation errors occur
        '        where errors.count greater than zero.
        errors = ValidateRecord()

        '    Additional database validation
        Me.ValidateRecordUsingDatabase(errors)
        ' Validation runs before the HasChanges test, so an unchanged record with a missing or
        ' duplicate code still returns errors instead of success.
        If errors.Count > 0 Then Return New Core.MethodResult(errors)

        '    To this point, the record has not been physically saved to the database
        '        by the user.  The record can be saved without change.  Specify
        '        success.
        If Not Me.HasChanges() Then
            ' With nothing changed, success is returned with no database call, no audit and no
            ' broadcast, and mbIsNew keeps its value.
            Return New Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        '    There are changes which must be saved.
        Try
            ' SaveRecordDbCommandCreate picks INSERT or UPDATE from mbIsNew, and both the command
            ' and the stamp direction depend on it.
            Dim myDbCommand As Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            '    Return record count to check for any concurrency issues
            Dim recCount As Integer = Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            ' The UPDATE matches on both id and stamp, so zero affected rows means the row was
            ' changed or removed since it was loaded. Nothing is written back, and ReOpenRequired
            ' tells the caller the record must be reloaded before another save.
            If recCount = 0 Then
                ReOpenRequired = True
                Return New Core.MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If

            '    Assign new primary ID
            If mbIsNew Then
                ' Only inserts read ReturnId; an update keeps the id it already has.
                mDataRow("FreightLegTemplateSetId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
            End If

            '    Assign new Concurancy Stamp
            If "ConcurTimeStamp".Length > 0 Then
                ' The new stamp is copied back so the next update's WHERE test matches the row as
                ' it now stands. Without it, the next save of this instance would end as a
                ' concurrency error.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
            End If

            SaveRecordAudit(SavingAction)

            ' Change tracking on the row is cleared only after the audit, so the audit is written
            ' while the row still carries its pending state.
            mDataRow.AcceptChanges()

            '   Emit "Saved" message
            If broadCastEvents Then Broadcast(SavingAction, ID())

            '    No longer a new record
            OldId = ID()
            ' OldId has just taken the saved id, so a later save of this instance updates this row
            ' instead of inserting it again.
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Success
        Catch errSaving As Exception
            result = New Core.MethodResult("Error Saving Freight Leg Template Set", errSaving)
        End Try
        Return result
    End Function

    '   Methods to support saving a DataGridView control.  The datObject is always the type of the
    '       related parent object.
    '       Returns datObject specified (e.g., for adding to an array list of updated objects for
    '       facilitating change events.
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, _
                                 ByVal parentObjectTypeName As String, ByVal parentId As Object, _
                                 ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, _
                                 ByVal optionalArgument As Object) As IMethodResult

        ' Remote clients hand the whole checked-list save to the provider and get only success or
        ' failure back.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WinClient
                Dim result2 As New Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, _
                                checkedValues, unCheckedValues, optionalArgument, result2.ErrorMessage) Then
                    result2.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result2.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result2
        End Select

        Dim args As FilterArguments

        Dim mParentId As Integer = parentId

        '    Add new records for each of the checked values
        args = New FilterArguments
        With args
            For i As Integer = 0 To checkedValues.Length - 1
                Dim existingParentId As Integer = checkedValues(i)

                .ClearFilterParameters()
                .Id() = existingParentId
                If Not RecordExists(args) Then
                    AddNew()
                    Dim result1 As IMethodResult = SaveRecord(False)
                    If result1.Result <> IMethodResult.MethodResultStatus.Success Then Return result1
                End If
            Next

            '    Delete/undelete remaining records
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim existingId As Integer = unCheckedValues(i)

                .ClearFilterParameters()
                .Id("=") = existingId
                If RecordExists(args) Then
                    '   Record has been unchecked.  Delete the record.
                    EnforceDelete = True
                    Dim result3 As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                    If result3.Result <> IMethodResult.MethodResultStatus.Success Then Return result3
                End If
            Next
        End With

        Return New Core.MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    '   If one or more "columns" within this record are included within 
    '     child collections, then this will need to be overridden
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    '   Save Record
#End Region

#Region "Expression Logic"
    '   Appends the parameter expressions for the Save record functionality
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, _
                ByVal bIsInsert As Boolean) As Common.DbCommand
        Dim myDbCommand As Common.DbCommand
        ' The insert/update choice follows mbIsNew while the stamp direction follows bIsInsert.
        ' SaveRecord passes mbIsNew for both, so they agree there.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        ' Parameters are added after the text is built. Their names must match the @ names in the
        ' INSERT text and in SaveRecordUpdateSQLGet.
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As Common.DbCommand
        Dim mySql As New Text.StringBuilder
        mySql.Append("INSERT INTO [dbo].[FreightLegTemplateSet](")
        mySql.Append(FieldNames.FreightLegTemplateSetCode)
        mySql.Append(", FreightLegTemplateSetDescription")
        mySql.Append(", DeletedDate")
        mySql.Append(") VALUES(")
        mySql.Append(" @FreightLegTemplateSetCode")
        mySql.Append(", @FreightLegTemplateSetDescription")
        mySql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY() returns the identity created by this INSERT in this scope, so
        ' identities created by triggers on other tables do not end up in ReturnId. The same
        ' statement reads back the new row's stamp.
        mySql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightLegTemplateSet] WHERE FreightLegTemplateSetId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(mySql.ToString)
    End Function

    '    Create the apropriate update command.  Uses configured
    '        values when appropriate.
    '    If this section fails; check the SetSaveUserSecurityOptions function to 
    '      verify that the correct set of fields are assigned for each user
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As Common.DbCommand
        Dim mySql As New Text.StringBuilder

        mySql.Append("UPDATE [dbo].[FreightLegTemplateSet] SET ")
        mySql.Append(SaveRecordUpdateSQLGet())
        ' The row is located by OldId, the id the record was loaded or last saved with, not by the
        ' current ID value. OldId must therefore hold the stored id before any update. The
        ' trailing SELECT reads back the stamp after the update so the instance can take it over.
        mySql.Append(" WHERE FreightLegTemplateSetId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        '   A trigger will fire the update command to set timestamp
        mySql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp" & _
                 " FROM [dbo].[FreightLegTemplateSet] WHERE FreightLegTemplateSetId=@WhereId")

        Dim myDbCommand As Common.DbCommand = myDb.GetSqlStringCommand(mySql.ToString)

        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId())

        Return myDbCommand
    End Function

    '    Adds the expression specific parameters to the SAVE RECORD command.
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, _
                                                    ByVal myDbCommand As Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "FreightLegTemplateSetCode", DbType.String, FreightLegTemplateSetCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, FreightLegTemplateSetDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The stamp parameter is added through SqlClient rather than the Database wrapper, so the
        ' command has to be a SqlCommand; any other provider fails here with an
        ' InvalidCastException. Its name must stay "@ConcurTimeStamp" to match both the INSERT and
        ' the UPDATE text.
        Dim ParameterTimestamp As Data.SqlClient.SqlParameter = CType(myDbCommand, Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the database supplies the first stamp, so nothing is sent. On update the
        ' loaded stamp is sent for the WHERE test, and the trailing SELECT then overwrites the
        ' parameter with the row's new stamp.
        If bIsInsert Then
            ParameterTimestamp.Direction = ParameterDirection.Output
        Else
            ParameterTimestamp.Direction = ParameterDirection.InputOutput
            ParameterTimestamp.Value = ConcurTimeStamp
        End If
        '   Add the returning record count
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region "Validation"
    '   Validates the save record non-database specific values.

    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Both setters trim, and VB's Trim turns Nothing into an empty string, so a code of "   "
        ' or Nothing fails here as empty. The StringLength limits on the properties are not
        ' checked in this method.
        Dim errors As New List(Of IValidateRecordResult)

        '    Check to make sure all mandatory data is present
        If String.IsNullOrEmpty(FreightLegTemplateSetCode) Then errors.Add(New Core.ValidateRecordResult("FreightLegTemplateSetCode", "Code must be specified."))
        If String.IsNullOrEmpty(FreightLegTemplateSetDescription) Then errors.Add(New Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))

        Return errors
    End Function


    '    Perform database level validation.
    '    In this example we are checking a text field
    '        which is required to be unique.
    '    All other database level validation should
    '        also be included within this section
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            ' Counts other rows with the same code; the Id <> filter leaves this record out. For a
            ' new record ID is 0, so every row with that code counts.
            .FreightLegTemplateSetCode("=") = FreightLegTemplateSetCode()
            .Id("<>") = ID()
        End With
        If RecordCount(args) > 0 Then errors.Add(New Core.ValidateRecordResult("FreightLegTemplateSetCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        '    Do not attempt to save if the data has been replaced by another user
        '        only check if we are not dealing with a new record
        If Not IsTimeStampCurrent() Then
            ' The stale-stamp check stops the save before any SQL runs. The WHERE test in the
            ' UPDATE still guards the gap between this check and the write.
            errors.Add(New Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
        Return
    End Sub

    '   Checks to see if the value has been modified on the database since the 
    '     record was originally opened.  Returns True if not modified, False
    '      otherwise.
    Public Overrides Function IsTimeStampCurrent() As [Boolean]
        '   Check if really new record
        If "ConcurTimeStamp".Length = 0 Then Return True

        ' Looks for a row with the loaded id (OldId) and the stamp this instance holds. A match
        ' means nobody has saved the row since it was loaded.
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            '   Timestamp with this id must match
            .Id("=") = OldId
            '  New record exists
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(args)
    End Function
#End Region

#Region "Delete"
    Public Overrides Function DeleteRecord(ByVal [value] As Object, ByVal broadCastEvents As [Boolean], ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult

        ' Equals(0) matches only a boxed Integer zero; a zero of another numeric type, such as a
        ' Long, passes this test. A value of Nothing throws NullReferenceException here.
        If value.Equals(0) Then Return New Core.MethodResult(IMethodResult.MethodResultStatus.Error, _
            "Unable to delete " & ClassNameAsWords & " & record where FreightLegTemplateSetId has not been specified.")

        ' Remote clients hand the delete, including the current EnforceDelete setting, to the
        ' provider, and events are broadcast only when it succeeds.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WinClient
                Dim result2 As New Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result2.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    result2.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result2.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result2
        End Select

        ' Steps in order: open the record and check the result. Unless EnforceDelete is set,
        ' return success without deleting when its DeletedDate is before the server date.
        ' Then check DeleteRecordOK,
        ' delete the children, and run the delete command for this id. Each step returns its own
        ' failure, and the audit and broadcast come only after all of them.
        Try
            '    Open the record that we are about to delete
            result = OpenRecord([value])

            '  Verify record is marked for deletion.
            '    Physically delete the record if marked for deletion on a date prior to the current
            '    server date.
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
            If DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New Core.MethodResult(IMethodResult.MethodResultStatus.Success)

            '   Can we really delete the record or does it warrant just marking
            '   the record for deletion.
            result = DeleteRecordOK([value], True)
            ' Warnings are always ignored here, whatever the caller passed; only errors stop the
            ' delete.
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

            '    Now the child elements of this class; only effective if both parent
            '    and child are marked for deletion.
            result = DeleteChildren(CInt([value]), broadCastEvents, ignoreWarnings)
            ' As written in this class, DeleteChildren returns success, so this check only matters
            ' where it is overridden.
            If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

            '   Mark the record for deletion; I delete all records which match my 
            '   singel FilterArguments parameter
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .Id() = CType([value], Integer)
            End With
            'Physically delete the record
            Using myDbCommand As Common.DbCommand = CreateDeleteDbCommand(args)
                ' Rows affected are not checked, so an id with no row still reports success.
                Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            '   Flag that the record is deleted
            RecordIsDeleted = True

            '   Assign new audit record on save.
            DeleteRecordAudit()

            '    Let others know about this change
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, [value])

            '   Everything A-OK, set return Structure accordingly
            result = New Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch errDeleting As Exception
            '    Evaluate the specific exception and send the user friendly message if primary key exists
            If TypeOf errDeleting Is SqlClient.SqlException Then
                If CType(errDeleting, Data.SqlClient.SqlException).Number = 547 Then
                    Return New Core.MethodResult(Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(errDeleting.Message), errDeleting)
                End If
            End If

            result = New Core.MethodResult("Error Deleting 'Freight Leg Template Set' Record: " & errDeleting.Message, _
                                           errDeleting)
        End Try
        Return result
    End Function

    Public Overrides Function DeleteRecordOK(ByVal [value] As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As New Core.MethodResult(IMethodResult.MethodResultStatus.Error)

        ' Remote clients get the provider's answer together with its error and warning messages.
        ' Locally, no checks are added for this class. Errors take precedence over warnings, and
        ' ignoreWarnings skips only the warning test.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WinClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, [value], result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return result
        End Select

        Dim strClass As String = ClassNameAsWords

        If Len(result.ErrorMessage) > 0 Then Return result
        If ignoreWarnings Then Return New Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(result.WarningMessage) > 0 Then Return result

        result.Result = IMethodResult.MethodResultStatus.Success
        Return result
    End Function

#End Region

#Region "Delete Recordset"
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As [Object], ByVal broadCastEvents As [Boolean], ByVal ignoreWarnings As [Boolean], ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The instance passed on is built without mDbTransaction.
        Return DeleteRecordsByIds(New FreightLegTemplateSet(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim aargs As FilterArguments
        aargs = New FilterArguments()
        ' The FilterArguments constructor always adds the default DeletedDate parameter, so this
        ' filter is not empty.
        Return DeleteRecordsByFilterArguments(aargs, False, False)
    End Function

    '   Used by the Delete method to delete child classes
    '       This method is out of step and the parameter passed would be the object itself.
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As Torvovia.Interfaces.IMethodResult

        '   verify the parent record DeletedDate date is before or equal to the current server date.
        '   Delete only the child records where the DeletedDate date occurs before the current
        '       server date.
        '   'i.e. all children are marked for deletion on or before the date of the parent.
        Try

            result = New Core.MethodResult(IMethodResult.MethodResultStatus.Success)
            Return result
        Catch errDeleting As Exception
            Return New Core.MethodResult("Error deleting child records for " & ClassNameToText, errDeleting)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments()
        If EnforceDelete Then
            args.ClearFilterParameters()
            Return args
        End If

        Return args
    End Function

    '   When reactivating a record make sure that the record is no longer marked
    '     for deletion and perform any other logic necessary in base or dervied classes
    Public Overrides Sub ReActivateRecord(ByVal [value] As Object)
        ' Reactivates through a separate instance, so this instance's loaded data is left as is.
        ' Failures are thrown as ApplicationException rather than returned. The date passed to
        ' ReActivateChildRecords is one minute before the old DeletedDate (e.g. deleted at 14:30
        ' gives 14:29), and that method is empty in this class.
        If "DeletedDate".Length = 0 Then Exit Sub

        '   Create class to undelete
        Dim myDataObject As New FreightLegTemplateSet(mSysArgs, mDbTransaction)

        '   Open the deleted record
        Dim result As IMethodResult = myDataObject.OpenRecord([value])
        '   Propogate any error
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

        '   Get a time value that precedes our parent record data when marking the child
        '       records for deletion.  This will guarantee that those child records are physically
        '       deleted, even if marked for deletion.  The time value is a compromise to detect
        '       user changes to the same record prior to the physical delete.
        Dim originalDeletedDate As DateTime = myDataObject.DeletedDate.AddMinutes(-1)

        '   Mark the Freight Leg Template Set as active
        myDataObject.DeletedDate = Constants.EmptyDateValue
        ' This goes through the full SaveRecord, so validation applies. If another record now
        ' holds the same code, the reactivation fails and the message is raised as an
        ' ApplicationException.
        result = myDataObject.SaveRecord()
        '   Propogate any error
        If result.Result <> IMethodResult.MethodResultStatus.Success Then _
                                   Throw New ApplicationException(result.ErrorMessage)

        '   Mark all child records for deletion.
        '       Calls the ReActivateChildRecords() fx.
        ReActivateChildRecords([value], originalDeletedDate)
    End Sub

    '   I need to know when the undeleted date occurred...
    Public Overrides Sub ReActivateChildRecords(ByVal [value] As Object, ByVal originalDeletedDate As DateTime)
    End Sub
#End Region
#Region "ListAs"

   '    ListAs returns an IList of objects.
    '    Retrieve list of ... sorted by DISPLAY_FIELDNAME
    Public Function FreightLegTemplateSets() As IQueryable(Of FreightLegTemplateSet)
        ' A new FilterArguments is used, so the default DeletedDate parameter from its constructor
        ' is part of this query.
        Return FreightLegTemplateSets(New FilterArguments())
    End Function
    Private Function FreightLegTemplateSets(ByVal filterArgs As IFilterArguments) As IQueryable(Of FreightLegTemplateSet)
        Dim myDataObjects As New List(Of FreightLegTemplateSet)
        Dim dat As DataTable
        Dim aVariable As FreightLegTemplateSet

        '   Fetch the records
        Const listSQL As String = "SELECT " & _
                           " FreightLegTemplateSetId, " & _
                           "FreightLegTemplateSetCode, " & _
                           "FreightLegTemplateSetDescription, " & _
                           "DeletedDate, " & _
                           "CreatedDateTime, " & _
                           "ConcurTimeStamp " & _
                           "FROM [dbo].[FreightLegTemplateSet]"

        ' No ORDER BY is sent, so rows come back in whatever order the database returns.
        Dim listOrderBy As String = String.Empty

        '   Contruct the SQL Statements
        Using myDbCommand As Common.DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSQL, listOrderBy)
            '   Process command
            dat = Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        '   Process each row of data into an array of objects
        For Each myRow As DataRow In dat.Rows
            aVariable = New FreightLegTemplateSet(mSysArgs, mDbTransaction)
            aVariable.OpenRecordByDataRow(myRow)
            myDataObjects.Add(aVariable)
        Next
        ' The list is materialised first, so LINQ applied to the returned IQueryable runs in
        ' memory, not in SQL.
        Return myDataObjects.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim dat As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WinClient
                dat = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                Dim listSQL As String
                Dim listOrderBy As String
                Dim aliasSql As String

                'Assign Sql
                Select Case filterArgs.OptionalStringArgument
                    ' A Nothing string compares equal to "" in a VB Select Case, so a null
                    ' OptionalStringArgument takes this branch. Any other value throws.
                    Case ""
                        '   Fetch the records
                        listSQL = LIST_SQL
                        listOrderBy = LIST_SQL_ORDER_BY

                        aliasSql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim strWhere As String = Core.Data.CreateWhereFromArrayList(filterArgs)
                '   Contruct the SQL Statements
                Using myDbCommand As Common.DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSQL, _
                                        strWhere, listOrderBy, aliasSql)

                    '   Process command
                    dat = Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

                End Using
        End Select
        Return dat
    End Function

    '   Stubs for listing data for combo controls.
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    '   For now, redirect to FetchList
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim listSQL As String
        Dim listOrderBy As String
        Dim aliasSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                '   Fetch the records
                aliasSql = ""
                listOrderBy = ""
                listSQL = "SELECT  " & TABLE_NAME & ".FreightLegTemplateSetId As [ID], " & TABLE_NAME & ".FreightLegTemplateSetCode AS [Code] " & _
                "FROM [dbo].[FreightLegTemplateSet]"
                ' This replaces the empty order set above, so combo lists are sorted by code and
                ' return only the ID and Code columns.
                listOrderBy = " ORDER BY " & TABLE_NAME & ".FreightLegTemplateSetCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String = Core.Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs, listSQL, _
                            strWhere, listOrderBy, aliasSql)
    End Function

    '   Check if the passed row is unique
    ' THIS FUNCTION NEEDS TO BE EXAMINED
    '    and possibly added to each inherited class.
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        '   Create a local version which only contains the name of the fields
        '     which must be unique; compare against current table.
        Dim fieldList() As String = {"FreightLegTemplateSetCode"}
        ' Only the code must be unique within the table. Field names go through
        ' GetMappedFieldNames before the comparison.
        fieldList = GetMappedFieldNames(fieldList)
        Return Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldList)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty

        Return FetchList(filterArgs, orderBySql)
    End Function

    '   Retrieve list of records based on values provided in the args parameter
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A null filter is treated as an unfiltered FilterArguments, which still carries the
        ' default DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim listSQL As String
        Dim listOrderBy As String

        '   Name of method to execute specified in the FilterArguments option string.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                '   Fetch the records
                listSQL = "SELECT " & _
                          "[dbo].[FreightLegTemplateSet].FreightLegTemplateSetId AS [ID], " & _
                          "[dbo].[FreightLegTemplateSet].FreightLegTemplateSetCode AS [Code], " & _
                          "[dbo].[FreightLegTemplateSet].FreightLegTemplateSetDescription AS [Description], " & _
                          "[dbo].[FreightLegTemplateSet].DeletedDate AS [Deleted Date], " & _
                          "[dbo].[FreightLegTemplateSet].ConcurTimeStamp AS [Concur Time Stamp] " & _
                "FROM [dbo].[FreightLegTemplateSet] "
                listOrderBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strWhere As String = Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Both the caller's orderBySql and listOrderBy are passed on; listOrderBy is empty here.
        Return Me.FetchList(filterArgs, listSQL, _
                    strWhere, orderBySql, listOrderBy)
    End Function

    '   Perform a micellaneous fetch operation 
    '   *  default or no implementation provided
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Dim dat As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WinClient
                dat = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' Local clients have no named fetches, so every fetchName throws SystemException.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & _
                                         " is not supported for " & Me.GetType.Name)
                End Select
        End Select
        Return dat
    End Function

    '   Perform a micellaneous operation 
    '   *  default or no implementation provided
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, _
                ByRef errmsg As String) As Boolean
        ' Local clients have no named operations, so the result is always False, with errmsg
        ' naming the method.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WinClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    '   Perform a micellaneous fetch using a dataset (for Silverlight Application)
    '   *  default or no implementation provided
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        ' As with the string overload, local clients always get False, with errMsg set.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WinClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    '    Retrieve a list of Freight Leg Template Set objects
    Public Function ListAsFreightLegTemplateSets() As List(Of FreightLegTemplateSet)
        ' This passes Nothing instead of a new FilterArguments, so the default DeletedDate
        ' parameter added by that constructor is not part of this call.
        Return ListAsFreightLegTemplateSets(Nothing)
    End Function
    Private Function ListAsFreightLegTemplateSets(ByVal filterArgs As IFilterArguments) As List(Of FreightLegTemplateSet)
        Dim myDataObjects As New List(Of FreightLegTemplateSet)
        Dim dat As DataTable
        Dim aVariable As FreightLegTemplateSet

        '   Fetch the records
        Const listSQL As String = "SELECT " & _
                           " FreightLegTemplateSetId, " & _
                           "FreightLegTemplateSetCode, " & _
                           "FreightLegTemplateSetDescription, " & _
                           "DeletedDate, " & _
                           "CreatedDateTime, " & _
                           "ConcurTimeStamp " & _
                           "FROM [dbo].[FreightLegTemplateSet]"

        Dim listOrderBy As String = String.Empty

        '   Contruct the SQL Statements
        Using myDbCommand As Common.DbCommand = Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSQL, listOrderBy)
            '   Process command
            dat = Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        '   Process each row of data into a list of objects
        For Each myRow As DataRow In dat.Rows
            aVariable = New FreightLegTemplateSet(mSysArgs, mDbTransaction)
            aVariable.OpenRecordByDataRow(myRow)
            myDataObjects.Add(aVariable)
        Next
        Return myDataObjects
    End Function

#End Region
    ' 2. Strongly Typed Business List/Fetch Methods

    ' 3. Filtered Strongly Typed Business List/Fetch Methods
    '    It is recommended that at least one of the lists below be setup to
    '        sort or restrict based on the value of the DeletedDate field.
    '    This will allow you to permanently delete all records which have been
    '        marked for deletion after a given point in time.


    '    By-Value return values
    Public Function FreightLegTemplateSetsByDeletedDate(ByVal [value] As DateTime) As IQueryable(Of FreightLegTemplateSet)
        Dim args As New FilterArguments
        With args
            ' ">=" includes rows whose DeletedDate equals value exactly. The default DeletedDate
            ' parameter from the constructor is also present in args.
            .DeletedDate(">=") = [value]
        End With
        Return FreightLegTemplateSets(args)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal [value] As DateTime) As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = [value]
        End With
        Return ListAsDataTable(args)
    End Function

    Public Function ListAsFreightLegTemplateSetsByDeletedDate(ByVal [value] As DateTime) As List(Of FreightLegTemplateSet)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = [value]
        End With
        Return ListAsFreightLegTemplateSets(args)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal [value] As DateTime) As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = [value]
        End With
        Return FetchListForComboControl(args)
    End Function
    Public Function RecordCountByDeletedDate(ByVal [value] As DateTime) As Integer
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = [value]
        End With
        Return RecordCount(args)
    End Function

#Region "Constructors"
    Public Sub New()
        '   Create a unique system object for this self contained object.
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        ' ClassNameAsWords feeds the delete error messages, and UsesDeletedDate marks this class
        ' as soft-deleting through DeletedDate.
        MyBase.NewCommon(sysArgs, transaction)

        '   Specify the friendly name for this class.  Used when performing a delete operation
        '   specifying the record which failed due to a delete constraint violation.
        '   *  Must be specified in all classes.
        ClassNameAsWords = ClassNameToText

        '    Identifies whether this class uses DeletedDate to identify
        '        deleted records.
        UsesDeletedDate() = True
    End Sub

#End Region

#Region "Record Data"
    '   The "Select" query for the open record methods
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    '   Exchanges the record values as a dictionary of field names and values
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' RecordData can arrive before any row exists, so a row is created first.
            If mDataRow Is Nothing Then NewData()
            Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID()
            ' Derived from the incoming data: id 0 means new, and a DeletedDate other than
            ' EmptyDateValue means deleted. OldId takes the incoming id so that an update targets
            ' it.
            mbIsNew = (CInt(mDataRow("FreightLegTemplateSetId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    '   Defines the columns of the data table holding the record
    Protected Overrides Sub mDataTableInit()
        ' Defaults give new rows id 0, an empty code and description, and EmptyDateValue as
        ' DeletedDate. CreatedDateTime has no default and stays DBNull until set.
        mDataTable = New DataTable
        With mDataTable
            Dim col As New DataColumn("FreightLegTemplateSetId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn("FreightLegTemplateSetCode", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub
#End Region

#Region "Alphabetical List of Fields"

    '     [ ] (*) () PK=, AK=, V=, DEF:=, NN=Y|UQ=N|DT=nvarchar|LEN=35| FP: IDENTITY, SPARSE, CREATED, MODIFIED
    '    Null (*) Identity   PK=Yes, AK=No,  V=No, DEF:=, NN=Y|UQ=N|DT=int|LEN=4| FP: IDENTITY
    '   ConcurTimeStamp    PK=N,  AK=N,  V=N, DEF:=, NN=Y|UQ=N|DT=timestamp|LEN=8| FP: CONCUR, SPARSE

    Public Class FieldNames
        '   This is the explicit identifier of the primary key of the class; column name in database.
        '     - if you change "Id" be sure to update "Public Const Id = "XXXXXXXXid""
        Public Const Id = "FreightLegTemplateSetId"

        '    [ ] FreightLegTemplateSetId (*) PK=, AK=, V=, DEF:=, NN=Y|UQ=N|DT=int|LEN=4| FP: IDENTITY
        Public Const FreightLegTemplateSetId As String = "FreightLegTemplateSetId"
        '    [ ] (*) Code PK=, AK=, V=, DEF:=, NN=Y|UQ=N|DT=nvarchar|LEN=20|
        Public Const FreightLegTemplateSetCode As String = "FreightLegTemplateSetCode"
        '    [ ] (*) Description PK=, AK=, V=, DEF:=, NN=Y|UQ=Y|DT=nvarchar|LEN=50|
        Public Const FreightLegTemplateSetDescription As String = "FreightLegTemplateSetDescription"
        '   [ ] (*) DeletedDate PK=N, AK=N, V=N, DEF:=CDATE, NN=Y|UQ=N|DT=datetime|LEN=8| FP: DELETED, SPARSE
        Public Const DeletedDate As String = "DeletedDate"
        '   [ ] CreatedDateTime PK=N, AK=N, V=N, DEF:=, NN=Y|UQ=N|DT=datetime|LEN=8| FP: CREATED|
        Public Const CreatedDateTime As String = "CreatedDateTime"
        '    [ ] ConcurTimeStamp PK=, AK=, V=, DEF:=, NN=Y|UQ=N|DT=timestamp|LEN=8| FP: CONCUR, SPARSE
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        '   This is the "Select" query for the open record methods; it determines the fields
        '     which we really wish to fetch.  It will likely contain a subset of the fields
        '     which be appear in a "fetch list" of records.
        '    String concatentation throughout the program occurs using this string.
        Public Const OpenRecordSelect As String = "SELECT  " & _
                    FieldNames.FreightLegTemplateSetId & ", " & _
                    FieldNames.FreightLegTemplateSetCode & ", " & _
                    FieldNames.FreightLegTemplateSetDescription & ", " & _
                    FieldNames.DeletedDate & ", " & _
                    FieldNames.CreatedDateTime & ", " & _
                    FieldNames.ConcurTimeStamp & " " & _
                    "FROM " & _
                    TABLE_NAME

        '   This function is used for audit record generation.  It retrieves all the fields for
        '     the current record; including those within the audit class.
        '    The sqlEnd only contains the process where clause.
        Public Shared Function ToArray() As String()
            ' Same fields and order as OpenRecordSelect. InitDataRow and GetFieldNames both use
            ' this list, so a new column has to be added here, in OpenRecordSelect and in
            ' mDataTableInit.
            Dim myFields() As String = {FieldNames.FreightLegTemplateSetId, _
                 FieldNames.FreightLegTemplateSetCode, _
                 FieldNames.FreightLegTemplateSetDescription, _
                 FieldNames.DeletedDate, _
                 FieldNames.CreatedDateTime, _
                 FieldNames.ConcurTimeStamp}

            '   Return our list of fields
            Return myFields
        End Function
    End Class
#End Region

#Region "Filter Arguments"
    '   Provides a method by which filter arguments can be passed to the
    '     various functions within the class.  These filter parameters will
    '     be used to match against the entire set of fields for each assignment.
    Public Class FilterArguments
        Inherits Core.BaseFilterArguments

        '
        '----- Property -----
        '

        ' [ ] FreightLegTemplateSetId
        ' [ ] FreightLegTemplateSetCode
        ' [ ] FreightLegTemplateSetDescription
        '   [ ] DeletedDate
        '   [ ] CreatedDateTime
        '     ConcurTimeStamp

        '
        '----- Method -----
        '

        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reading an Id filter that was never set returns 0, and the setter's operator
                ' defaults to "=".
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FreightLegTemplateSetId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FreightLegTemplateSetId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property FreightLegTemplateSetCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FreightLegTemplateSetCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FreightLegTemplateSetCode, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property FreightLegTemplateSetDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FreightLegTemplateSetDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FreightLegTemplateSetDescription, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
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

        Public Sub New()
            ' Every FilterArguments, including the empty ones used for listing and
            ' DeleteAllRecords, starts with the base class's default DeletedDate parameter.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class
#End Region

End Class
