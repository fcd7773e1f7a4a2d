''' <summary>
''' Maps one row of the [dbo].[IntendedRunType] table (id, code, description, deleted date, created
''' time and concurrency stamp) onto a business object whose values live in mDataRow, and provides
''' open, save, delete, reactivate and listing operations for it. For the web client types each
''' operation is handed to mSysArgs.DalvaVanProvider; for every other client type the SQL is built
''' here and run through Torvovia.Core.Data inside mDbTransaction. Saving validates the fields and
''' code uniqueness, then issues an INSERT or a stamp-guarded UPDATE and reads the new id and
''' ConcurTimeStamp back through output parameters. The nested FilterArguments class carries the
''' conditions that lookups, counts, deletes and lists pass to the shared command builders, and
''' FieldNames keeps the column list in one place. The mbIsNew and OldId fields connect the calls:
''' AddNew, Clone, RecordData and a successful save set them, while the save commands and the
''' timestamp check read them.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class IntendedRunType
    Inherits Torvovia.Core.BaseBusinessClass

#Region "Properties"

    ''' <summary>
    ''' Column shown as the display text in combo boxes, returned by DisplayMember.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "IntendedRunTypeDescription"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon; DeleteRecord uses that value in its message when
    ''' no id is given.
    ''' </summary>
    Public Const ClassNameToText As String = "Intended Run Type"
    ''' <summary>
    ''' Table name returned by TableName and used to qualify every FilterArguments condition, so
    ''' each filter column is tied to this table.
    ''' </summary>
    Public Const TABLE_NAME = "[dbo].[IntendedRunType]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added as a ConcurTimeStamp validation error by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent reports that the stored stamp no longer matches this object's copy.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region " Methods "

    ''' <summary>
    ''' Base-class code calls this to get a filter of this type, so the default deleted-date
    ''' condition added in the FilterArguments constructor comes with it.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New IntendedRunType.FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name into its table column for filter expressions. Every mapping is
    ''' the same name except ID, which becomes IntendedRunTypeId. Any other member name,
    ''' SkipDbUniquesness for example, raises NotSupportedException instead of producing an unknown
    ''' column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID" : Return "IntendedRunTypeId"

            Case "IntendedRunTypeCode" : Return "IntendedRunTypeCode"
            Case "IntendedRunTypeDescription" : Return "IntendedRunTypeDescription"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returning False means the framework's generic UI is not enabled for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#Region "ToString override and UniqueDescription() and ValueMember / DisplayMember"


    ''' <summary>
    ''' Reuses UniqueDescription, so a record prints as its code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription()
    End Function

    ''' <summary>
    ''' The builder starts empty, so the separator branch is not taken and the result is the code
    ''' alone; a record with code "ABC" yields "ABC".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim szRes As New System.Text.StringBuilder
            If szRes.Length > 0 Then szRes.Append(", ")
            szRes.Append(IntendedRunTypeCode)
            Return szRes.ToString
        End Get
    End Property

    ''' <summary>
    ''' The combo "find as you type" search matches on the code column, not the description shown by
    ''' DisplayMember.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            'this is the field to find when user starts typing into the 'find' functionality in combos etc
            Return "IntendedRunTypeCode"
        End Get
    End Property

    ''' <summary>
    ''' The primary key and the combo value member are both the identity column, the same column
    ''' that ID reads and writes.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "IntendedRunTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "IntendedRunTypeId"   'ID will be set to Value Field for objects in combo boxes
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME    'Description will be set to Display Field for objects in combo boxes
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Returns the bracketed, schema-qualified name so callers can place it directly into SQL.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Passes through to the base value.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property


#End Region

#Region "Specific Properties and Methods"

#Region "Properties"

    ''' <summary>
    ''' A DBNull id reads as 0, the same value a fresh row gets from its column default; OpenRecord,
    ''' Clone and RecordData all treat 0 as "not yet saved". Assigning Nothing or DBNull stores
    ''' DBNull instead of converting it.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("IntendedRunTypeId")) Then
                Return (0)
            Else
                Return mDataRow("IntendedRunTypeId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then mDataRow("IntendedRunTypeId") = DBNull.Value : Exit Property
            mDataRow("IntendedRunTypeId") = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter trims before storing, so "  ABC " is saved as "ABC", and Trim turns Nothing into
    ''' an empty string, which ValidateRecord then reports. The 10-character limit is declared here
    ''' only as an attribute; ValidateRecord tests for emptiness alone.
    ''' </summary>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required"),
     System.ComponentModel.DataAnnotations.StringLengthAttribute(10),
     System.ComponentModel.DisplayName("Code"),
     Torvovia.Interfaces.RadPropertyKey("[dbo].[IntendedRunType]", "IntendedRunTypeCode")>
    Public Property IntendedRunTypeCode() As String
        Get
            Return CType(mDataRow("IntendedRunTypeCode"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("IntendedRunTypeCode") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Trimmed on set like the code; the 50-character limit is likewise only an attribute, and
    ''' ValidateRecord checks only that the value is not empty.
    ''' </summary>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required"),
     System.ComponentModel.DataAnnotations.StringLengthAttribute(50),
     System.ComponentModel.DisplayName("Description"),
     Torvovia.Interfaces.RadPropertyKey("[dbo].[IntendedRunType]", "IntendedRunTypeDescription")>
    Public Property IntendedRunTypeDescription() As String
        Get
            Return CType(mDataRow("IntendedRunTypeDescription"), String)
        End Get
        Set(ByVal Value As String)
            mDataRow("IntendedRunTypeDescription") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' In VB, Nothing for a Date is Date.MinValue, and the setter swaps that for EmptyDateValue.
    ''' RecordIsDeleted follows from the stored value, so assigning EmptyDateValue undeletes the
    ''' record and any other date marks it deleted; ReActivateRecord relies on this.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     Torvovia.Interfaces.RadPropertyKey("[dbo].[IntendedRunType]", "DeletedDate")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' The column has no default, so a row that never had it set holds DBNull; that reads as
    ''' Date.MinValue instead of failing in CDate. AddNew fills it with the local time, and the
    ''' INSERT does not send it.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"),
     Torvovia.Interfaces.RadPropertyKey("[dbo].[IntendedRunType]", "CreatedDateTime")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' A DBNull stamp reads as Nothing. The UPDATE compares this value with the stored one, and
    ''' SaveRecord replaces it with the database's new stamp after each successful write.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp"),
     System.ComponentModel.DataAnnotations.UIHint("HiddenInput"),
     Torvovia.Interfaces.RadPropertyKey("[dbo].[IntendedRunType]", "ConcurTimeStamp")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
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

#End Region

    ''' <summary>
    ''' Starts a fresh unsaved record. mbIsNew and OldId of 0 make the next SaveRecord run an
    ''' INSERT, and the new row gets the current local time and the empty deleted date, keeping
    ''' RecordIsDeleted False.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False  'ensure record is treated as UNDELETED prior to being saved  
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = System.DateTime.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the loaded field values but zeroes the id and OldId and marks the object new, so the
    ''' next save inserts a copy with a new identity. The copy still has the source's code, so
    ''' ValidateRecordUsingDatabase reports a duplicate unless the code is changed before saving.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("IntendedRunTypeId") = 0
    End Sub

#Region "RecordExists"

    ''' <summary>
    ''' Make this available publicly, need to pass filterArgs in with value(.s) set.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        ' Passes through so callers can test any filter they build; the filter must already hold
        ' its values.
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means no record. Any other value goes through CInt, so a non-numeric value throws
    ''' here. The id equality condition is added to a new filter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs = New IntendedRunType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        ' Calls the filter overload above, which hands the query to the base class.
        Return RecordExists(filterArgs)
    End Function


#End Region

    ''' <summary>
    ''' A blank row from a new instance's mDataTable carries the column defaults set in
    ''' mDataTableInit; it is passed as the reference row, with the field list from FieldNames, to
    ''' the base InitDataRow.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim refRow = New IntendedRunType(mSysArgs, mDbTransaction).mDataTable.NewRow
        Me.InitDataRow(dataRow, refRow, IntendedRunType.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Typed wrapper over the base generic lookup, fixing the id type to Integer to match the
    ''' identity column.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Uses the same ordered list as FieldNames.ToArray, which matches the columns of the
    ''' open-record SELECT.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return IntendedRunType.FieldNames.ToArray
    End Function

#Region "OpenRecord and Delete"
    ''' <summary>
    ''' An id of 0 is refused with ValidateError before any query; because CInt(Nothing) is 0,
    ''' Nothing is refused the same way, while a non-numeric value throws.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult

        If CInt(value) = 0 Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ValidateError, "Unable to open record where Id has not been specified.")
        Dim filterArgs = New IntendedRunType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        ' The id condition is passed through the overridable filter overload, so any override of
        ' it also governs opening by id.
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the record whose code equals the argument exactly, using the same filter path as
    ''' opening by id.
    ''' </summary>
    Public Function OpenRecordByIntendedRunTypeCode(ByVal intendedRunTypeCode As String) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs = New IntendedRunType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .IntendedRunTypeCode("=") = intendedRunTypeCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Counterpart of OpenRecordByIntendedRunTypeCode that only tests whether a record with that
    ''' code exists.
    ''' </summary>
    Public Function RecordExistsForIntendedRunTypeCode(ByVal intendedRunTypeCode As String) As Boolean
        Dim filterArgs = New IntendedRunType.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .IntendedRunTypeCode("=") = intendedRunTypeCode
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "SaveRecord and SaveRecordAudit"

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        ' Hands off to the base class's parameterless save.
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Web clients delegate the whole save to the provider; all other clients validate, write with
    ''' SQL and refresh the row. The result is Successful, a list of validation errors, ConcurError,
    ''' or an error wrapping the caught exception.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim methodResult = New Torvovia.Core.MethodResult
        ' Fixed before saving because mbIsNew is cleared on success; the same action is then used
        ' for both the audit and the broadcast.
        Dim zalbeRexAction = If(mbIsNew, Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Insert, Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClientDemo
                Dim webResult = New Torvovia.Core.MethodResult
                ' The provider writes its error text into webResult.ErrorMessage, and the
                ' broadcast is only sent when the provider reports success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, webResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction, ID)
                    webResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                Else
                    webResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.SystemError
                End If
                Return webResult

            Case Else

                ' Cleared at the start and set only in the concurrency branch below, so callers
                ' can tell whether the record must be reloaded.
                ReOpenRequired = False

                'validates record contents
                Dim validateRecordErrors = ValidateRecord()
                'validates record contents using the Database
                ValidateRecordUsingDatabase(validateRecordErrors)

                ' Validation errors return before any database write, and a record with no changes
                ' returns Successful without a command being run.
                If validateRecordErrors.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(validateRecordErrors)
                ElseIf Not HasChanges Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
                End If
                Try
                    ' mbIsNew is passed as the insert flag, so the SQL choice and the stamp
                    ' parameter direction always agree.
                    Dim dbCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' A non-zero count means the row was written. For an UPDATE, the WHERE clause
                    ' also requires the stored ConcurTimeStamp, so a row changed elsewhere matches
                    ' nothing and ends in the ConcurError branch.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd) <> 0 Then
                        If mbIsNew Then
                            ' The INSERT batch places SCOPE_IDENTITY into ReturnId, which becomes
                            ' this row's id.
                            mDataRow("IntendedRunTypeId") = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
                        End If
                        ' The literal is never empty, so this block always runs and the row takes
                        ' the stamp that the database just assigned, keeping the next UPDATE's
                        ' comparison valid.
                        If "ConcurTimeStamp".Length > 0 Then
                            'after save, make sure the conter of the DataRow has the latest ConcurTimeStamp
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
                        End If
                        'audits are saved after tey record has been saved, but 'before the new data is accepted
                        SaveRecordAudit(zalbeRexAction)

                        ' AcceptChanges makes the current values the row's original values.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then Broadcast(zalbeRexAction, ID)

                        ' OldId becomes the saved id so the next UPDATE's @WhereId and
                        ' IsTimeStampCurrent point at this row.
                        OldId = ID
                        mbIsNew = False

                        methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful


                    Else
                        ' No row matched the id and stamp, meaning another user changed or removed
                        ' the record; ReOpenRequired tells the caller to reload before trying
                        ' again.
                        ReOpenRequired = True
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurError)
                    End If

                Catch ex As Exception
                    ' mbIsNew and OldId are left as they were, so a retry repeats the same insert
                    ' or update.
                    methodResult = New Torvovia.Core.MethodResult("Error Saving Intended Run Type", ex)
                End Try
                Return methodResult

        End Select
    End Function


    ''' <summary>
    ''' Web clients delegate to the provider. Otherwise checked values lead to added records and
    ''' unchecked ids lead to forced deletes, and the first unsuccessful step's result is returned
    ''' immediately, leaving earlier steps in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClientDemo
                Dim webResult = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, webResult.ErrorMessage) Then
                    webResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                Else
                    webResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.SystemError
                End If
                Return webResult

            Case Else
                Dim parentIdAsInt As Integer = CInt(parentId)
                Dim filterArgs As New IntendedRunType.FilterArguments
                ' Each checked value drives a RecordExists test with the shared filter object;
                ' when it reports no record, AddNew and SaveRecord(False) run without
                ' broadcasting.
                For i = 0 To checkedValues.Length - 1
                    Dim ids As Integer = CInt(checkedValues(i))
                    With filterArgs
                        .ClearFilterParameters()

                    End With
                    If Not RecordExists(filterArgs) Then
                        Me.AddNew()
                        Dim returnValue = SaveRecord(False)
                        If returnValue.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Return returnValue
                    End If
                Next
                ' Each unchecked value is converted with CInt and deleted by id when it exists.
                ' EnforceDelete is set before the delete and is not reset afterwards, so it stays
                ' True on this instance for later deletes.
                For i = 0 To unCheckedValues.Length - 1
                    Dim ids As Integer = CInt(unCheckedValues(i))
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = ids
                    End With
                    If RecordExists(filterArgs) Then
                        EnforceDelete = True    'delete record even if it has children/dependotcies
                        Dim returnValue = DeleteRecordsByFilterArguments(filterArgs, False, True)  'DO NOT broadcast
                        If returnValue.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Return returnValue
                    End If
                Next

                ' Reached only when every add and delete succeeded, including when both arrays are
                ' empty.
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The SQL is chosen by mbIsNew while the parameter directions follow bIsInsert; SaveRecord
    ''' passes mbIsNew for both, so the two always match there.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim dbCmd As System.Data.Common.DbCommand

        If mbIsNew Then
            dbCmd = CreateInsertDbCommand(myDb)
        Else
            dbCmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)
        Return dbCmd
    End Function

    ''' <summary>
    ''' Creates a SqlCommand used to insert a record
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        ' Only the code, description and deleted date are inserted. The trailing SELECT reads the
        ' new identity and the stamp that the database gave the row into the ReturnId and
        ' ConcurTimeStamp output parameters.
        Dim fieldNames As New System.Text.StringBuilder
        fieldNames.Append("INSERT INTO [dbo].[IntendedRunType](")
        fieldNames.Append("IntendedRunTypeCode")
        fieldNames.Append(", IntendedRunTypeDescription")
        fieldNames.Append(", DeletedDate")
        fieldNames.Append(") VALUES(")
        fieldNames.Append(" @IntendedRunTypeCode")
        fieldNames.Append(", @IntendedRunTypeDescription")
        fieldNames.Append(", @DeletedDate")
        fieldNames.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[IntendedRunType] WHERE IntendedRunTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(fieldNames.ToString)
    End Function

    ''' <summary>
    ''' Creates a SqlCommand used to update an existing record
    ''' </summary>
    ''' <param name="myDb">EnterpriseLibrary.Database</param>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        ' SaveRecordUpdateSQLGet supplies the SET list. The WHERE clause needs both the id and the
        ' stamp this object holds, and the follow-up SELECT refreshes @ConcurTimeStamp and echoes
        ' the id into @ReturnId.
        Dim fieldNames As New System.Text.StringBuilder
        fieldNames.Append("UPDATE [dbo].[IntendedRunType] SET ")
        fieldNames.Append(SaveRecordUpdateSQLGet)
        fieldNames.Append(" WHERE " & "IntendedRunTypeId" & " = @WhereId" & " AND ConcurTimeStamp = @ConcurTimeStamp")
        fieldNames.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[IntendedRunType] WHERE " & "IntendedRunTypeId" & "=@WhereId")

        Dim dbCmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(fieldNames.ToString)
        ' @WhereId is bound to OldId, not ID, so the row is found by the id it had when opened or
        ' last saved.
        myDb.AddInParameter(dbCmd, "WhereId", System.Data.DbType.Int32, OldId)

        Return dbCmd
    End Function

    ''' <summary>
    ''' Adds Common Parameters used by both UpdateDbCommand and and InsertDbCommand
    ''' </summary>
    ''' <param name="myDb">EnterpriseLibrary.Database</param>
    ''' <param name="myDbCommand">EnterpriseLibrary.Database.Common.DbCommand</param>
    ''' <param name="bIsInsert">Boolean indicating whether commandtype is an INSERT (i.e. not INSERT or UPDATE)</param>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' Parameters shared by INSERT and UPDATE; their names must match the @-placeholders in
        ' both SQL strings.
        myDb.AddInParameter(myDbCommand, "IntendedRunTypeCode", DbType.String, IntendedRunTypeCode)
        myDb.AddInParameter(myDbCommand, "IntendedRunTypeDescription", DbType.String, IntendedRunTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The stamp parameter is added on the SqlCommand directly, so the cast ties this code to
        ' the SQL Server provider. An insert has no stamp yet, so it is output only; an update
        ' sends the current stamp for the WHERE test and gets the new one back.
        Dim p = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            p.Direction = System.Data.ParameterDirection.Output
        Else
            p.Direction = System.Data.ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If

        ' Declared on both commands; SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only checks for empty values: a record with code "" and description "X" yields one error,
    ''' keyed to IntendedRunTypeCode.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errList As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        If String.IsNullOrEmpty(IntendedRunTypeCode) Then errList.Add(New Torvovia.Core.ValidateRecordResult("IntendedRunTypeCode", "Code must be specified."))
        If String.IsNullOrEmpty(IntendedRunTypeDescription) Then errList.Add(New Torvovia.Core.ValidateRecordResult("IntendedRunTypeDescription", "Description must be specified."))

        Return errList
    End Function

    ''' <summary>
    ''' Adds the checks that need the database, appending to the caller's list so SaveRecord can
    ''' return all errors together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))
        Dim filterArgs = New IntendedRunType.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .IntendedRunTypeCode("=") = Me.IntendedRunTypeCode
            ' Excludes this record's own id, so re-saving record 5 with its unchanged code finds
            ' no clash, while a new record (id 0) with the code of record 5 counts 1 and gets the
            ' duplicate error.
            .Id("<>") = CInt(Me.ID)
        End With
        If RecordCount(filterArgs) > 0 Then errors.Add(New Torvovia.Core.ValidateRecordResult("IntendedRunTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        ' A stale stamp is reported here as a validation error, before the UPDATE's own stamp
        ' check is reached.
        If Not IsTimeStampCurrent() Then errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))

    End Sub

#End Region

#Region "IsTimeStampCurrent"
    ''' <summary>
    ''' Needed to override so if there is no ConcurTimeStamp field, it doesn't try and do 
    ''' a filter on the field (which would fail).
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is never empty, so this always continues to the database check. The check
        ' matches on OldId and this object's stamp.
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs = New IntendedRunType.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function
#End Region

#Region "DeleteRecord"

    ''' <summary>
    ''' Web clients delegate to the provider, passing EnforceDelete. Otherwise the record is opened
    ''' and checked, then children are handled, the row is deleted, and the audit and broadcast
    ''' follow.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Equals(0) matches only a boxed Integer zero; another zero form such as "0" continues and
        ' is rejected by OpenRecord after CInt.
        If value.Equals(0) Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ValidateError, "Unable to delete " & Me.ClassNameAsWords & " & record where IntendedRunTypeId has not been specified.")

        Dim methodResult As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClientDemo
                methodResult = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.SystemError
                End If

            Case Else

                Try
                    ' Opening loads the record into mDataRow so its DeletedDate can be tested; a
                    ' failed open is returned unchanged.
                    methodResult = OpenRecord(value)

                    ' A deleted date earlier than the server date is treated as already deleted
                    ' and returns Successful without another delete, unless EnforceDelete is set.
                    If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                        'open record failed
                        Return methodResult
                    ElseIf DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        'record has already been deleted
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
                    End If
                    'ensures DeleteRecordOK permits deletion 
                    methodResult = DeleteRecordOK(value, True)
                    ' Any result other than Successful, including a warning, stops the delete
                    ' before children or the row are touched.
                    If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Return methodResult

                    'ensure chidren are deleted
                    methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' A failure from DeleteChildren stops the delete before the row itself is
                    ' removed.
                    If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Return methodResult

                    ' A fresh filter for the delete command, built with the same id condition used
                    ' for opening.
                    Dim filterArgs As New IntendedRunType.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    ' The command is disposed by Using; its affected-row count is not checked.
                    Using dbCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                    End Using

                    ' The flag is set only after the DELETE ran without an exception, and before
                    ' the audit and broadcast.
                    RecordIsDeleted = True
                    'add the delete to the audit records in the database
                    DeleteRecordAudit()
                    'broadcast event that the record has been deleted
                    If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)

                Catch ex As Exception
                    ' A SqlException with this Number is reported through
                    ' CreateForeignKeyConstraintErrorMessage. Every other exception gets a generic
                    ' delete message.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        methodResult = New Torvovia.Core.MethodResult("Error Deleting 'Intended Run Type' Record: " & ex.Message, ex)
                    End If
                End Try
                ' Reached for the web branch and for the generic exception case; every other path
                ' has already returned.
                Return methodResult

        End Select

    End Function

    ''' <summary>
    ''' Starts as ValidateError. Web clients fill the error and warning text from the provider.
    ''' Otherwise no dependency checks are made here: an existing error message is returned as is,
    ''' ignoreWarnings gives Successful, a warning is returned for the caller to confirm, and
    ''' otherwise the result becomes Successful.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim methodResult As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ValidateError)
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClientDemo
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ValidateError
                End If

            Case Else

                Dim sRes = Me.ClassNameAsWords

                If Len(methodResult.ErrorMessage) > 0 Then Return methodResult  'record cannot be deleted

                If ignoreWarnings Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(methodResult.WarningMessage) > 0 Then
                    Return methodResult     'record can be Deleted but there was a warning
                End If
                methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful

        End Select
        Return methodResult
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The base overload receives a new instance built from mSysArgs alone, so that instance
        ' does not use mDbTransaction.
        Return Me.DeleteRecordsByIds(New IntendedRunType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The False arguments follow the same order as in SaveCheckedListData, where the second one
    ''' turns off broadcasting.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New IntendedRunType.FilterArguments
        'empty/no filters so all records deleted.  This is highly dangerous, so using DeleteRecordsByFilterArguments() will
        'make sure users actually want to remove ALL items from the table                            
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Routine to delete children when deleting a record.  This is called from DeleteRecord() NOT from the UI
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' No child tables are processed; the method returns Successful, so DeleteRecord always
        ' goes on to the row delete.
        Try
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Intended Run Type", ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a new filter; when EnforceDelete is set its parameters are cleared, which includes
    ''' the default deleted-date condition added by the constructor.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As IntendedRunType.FilterArguments
        Dim filterArgs As New IntendedRunType.FilterArguments
        If EnforceDelete Then
            With filterArgs
                .ClearFilterParameters()

            End With
        End If
        Return filterArgs
    End Function

#End Region

#Region "ReActivateRecord"
    ''' <summary>
    ''' Works on a separate instance in the same transaction, so this object's row is not changed.
    ''' Open or save failures are raised as ApplicationException. The deleted date is cleared and
    ''' saved, then child reactivation receives the old deleted date minus one minute; a parent
    ''' deleted at 10:30 passes 10:29.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        ' The literal is never empty, so this early return is never taken.
        If "DeletedDate".Length = 0 Then Return
        Dim tmpData As New IntendedRunType(mSysArgs, mDbTransaction)
        Dim openMethodResult = tmpData.OpenRecord(value)

        If openMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(openMethodResult.ErrorMessage)
        'reactivating a record, so restore the deleted date to the same time as the parent record (note there is a negative sign in front of the next statement!)
        Dim originalDeletedDate = tmpData.DeletedDate.AddMinutes(-1)

        'set the deleted date so then deleted record then becomes un-deleted
        tmpData.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' The full SaveRecord path runs, so if another active record now has the same code,
        ' validation fails and the exception is raised.
        openMethodResult = tmpData.SaveRecord()
        If openMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then Throw New ApplicationException(openMethodResult.ErrorMessage)    'this should not happen, but if it does...

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Reactivates any child records which where deleted at the same time as the parent record
    ''' </summary>
    ''' <param name="value">Parent Id</param>
    ''' <param name="originalDeletedDate">Parent Record's original DeletedDate  (this makes sure that only child records deleted at the same time as the parent, and not before are re-activated))</param>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)
    End Sub

#End Region

#Region "ListAs...()"

#End Region

#Region "Fetch/Generic Operations"


#End Region

#Region "ListAs... Public Routines"

#Region "ListAsXXXXX() Routines"

    ''' <summary>
    ''' Uses a new FilterArguments, so the constructor's default deleted-date condition applies.
    ''' </summary>
    Public Function IntendedRunTypes() As Linq.IQueryable(Of IntendedRunType)
        Return IntendedRunTypes(New IntendedRunType.FilterArguments())
    End Function

    ''' <summary>
    ''' Called by the public routines only so all record selection is done in the same place.
    ''' </summary>
    Private Function IntendedRunTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Linq.IQueryable(Of IntendedRunType)
        ' Each result row becomes its own instance on the same transaction through
        ' OpenRecordByDataRow. The list is returned as a queryable over an in-memory array, so
        ' later LINQ operators run in memory, not in SQL.
        Dim recs As New List(Of IntendedRunType)
        Dim dat As DataTable
        Dim rd As IntendedRunType


        ' The full column list matches GetOpenRecordSelect, so OpenRecordByDataRow receives every
        ' field.
        Dim Ignore1 As String = "SELECT  IntendedRunTypeId, IntendedRunTypeCode, IntendedRunTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[IntendedRunType]"
        Dim Ignore2 As String = String.Empty


        Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, Ignore1, Ignore2)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        For Each row As DataRow In dat.Rows
            rd = New IntendedRunType(mSysArgs, mDbTransaction)
            rd.OpenRecordByDataRow(row)
            recs.Add(rd)
        Next
        Return recs.ToArray.AsQueryable
    End Function

    ''' <summary>
    ''' Applies a new filter, so the default deleted-date condition is included.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New IntendedRunType.FilterArguments())
    End Function

#End Region

#Region "LIST SQL For Data and ComboBox(es)"

    ''' <summary>
    ''' Columns for the desktop list view, with user-facing aliases; the id keeps its column name,
    ''' and rows are sorted by description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT IntendedRunTypeId, IntendedRunTypeCode As [Intended Run Type Code], IntendedRunTypeDescription As [Intended Run Type Description] FROM [dbo].[IntendedRunType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY IntendedRunTypeDescription"

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported for non-web clients; any other value
    ''' throws SystemException, and web clients delegate to the provider.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim dat As DataTable
        Dim fieldNames As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim whereString As String

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClientDemo
                dat = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
                Return dat

            Case Else

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        fieldNames = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else : Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text comes from the filter's conditions and goes to CreateCommand
                ' together with the filter itself.
                whereString = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, fieldNames, whereString, orderBySql, groupBySql)
                    dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
                Return dat

        End Select
    End Function

    ''' <summary>
    ''' Returns a DataTable suitable for populating a ComboBox.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        ' Uses a new filter, so the default deleted-date condition applies.
        Return FetchListForComboControl(New IntendedRunType.FilterArguments)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new one. The result has ID, Code and Description columns
    ''' ordered by code ascending; any OptionalStringArgument other than empty throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim orderBySql As String
        Dim whereString As String
        Dim groupBySql As String
        Dim dbString As String

        If filterArgs Is Nothing Then filterArgs = New IntendedRunType.FilterArguments
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                dbString = "SELECT  [dbo].[IntendedRunType].IntendedRunTypeId As [ID], [dbo].[IntendedRunType].IntendedRunTypeCode AS [Code] FROM [dbo].[IntendedRunType]"
                orderBySql = " ORDER BY [dbo].[IntendedRunType].IntendedRunTypeCode ASC"

                dbString = "SELECT  [dbo].[IntendedRunType].IntendedRunTypeId As [ID], [dbo].[IntendedRunType].IntendedRunTypeCode AS [Code], [dbo].[IntendedRunType].IntendedRunTypeDescription AS [Description] FROM [dbo].[IntendedRunType]"
            Case Else : Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereString = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchListForComboControl(filterArgs, dbString, whereString, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' The code column is mapped through GetMappedFieldNames, then the row is checked against the
    ''' other rows of the DataTable, not the database.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim asIndexes = New String() {"IntendedRunTypeCode"}
        asIndexes = GetMappedFieldNames(asIndexes)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, asIndexes)
    End Function

    'public class used for FetchList() call (Array List with SSP WebGrid), orderBy defaults to none
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        ' An empty orderBySql is passed on, so no ORDER BY is supplied from this class.
        Dim orderBySql = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    'public class used for FetchList() call (Array List with SSP WebGrid)
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object

        ' A Nothing filter is replaced by a new one, which brings the default deleted-date
        ' condition with it.
        If filterArgs Is Nothing Then filterArgs = New IntendedRunType.FilterArguments

        Dim sql As String
        Dim extraSql As String
        Dim filterArgsWhereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                'this is the SQL used to create the GRID
                sql = "SELECT [dbo].[IntendedRunType].IntendedRunTypeId AS [ID], [dbo].[IntendedRunType].IntendedRunTypeCode AS [Code], [dbo].[IntendedRunType].IntendedRunTypeDescription AS [Description], [dbo].[IntendedRunType].DeletedDate AS [Deleted Date], [dbo].[IntendedRunType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[IntendedRunType] "
                ' The grid query includes DeletedDate and ConcurTimeStamp as well; only an empty
                ' OptionalStringArgument is supported.
                extraSql = ""
            Case Else : Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is built from the filter and passed with the SQL and the caller's
        ' order-by to the base FetchList.
        filterArgsWhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)


        Return FetchList(filterArgs, sql, filterArgsWhereSql, orderBySql, extraSql)

    End Function

#End Region

#Region "FetchDataSet"

    ''' <summary> Added for future functionality </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        ' Non-web clients have no named fetch sets, so every fetchName throws a SystemException
        ' naming this type.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClientDemo
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName

                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                End Select

        End Select


    End Function


#End Region

#Region "PerformGenericOperation Not currently used"

    ''' <summary>
    ''' Non-web clients support no operation names: errmsg is set and False is returned. Web clients
    ''' pass the call to the provider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClientDemo
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select

    End Function

    ''' <summary>
    ''' DataSet variant with the same behaviour: the provider handles web clients, and other clients
    ''' get False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClientDemo
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select

    End Function

#End Region

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so the constructor's default deleted-date
    ''' condition is not added here, unlike IntendedRunTypes().
    ''' </summary>
    Public Function ListAsIntendedRunTypes() As List(Of IntendedRunType)
        Return ListAsIntendedRunTypes(Nothing)
    End Function

    ''' <summary>
    ''' Called by the public routines only so all record selection is done in the same place.
    ''' </summary>
    Private Function ListAsIntendedRunTypes(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of IntendedRunType)
        ' Same selection as IntendedRunTypes, but returns the List itself.
        Dim recs As New List(Of IntendedRunType)
        Dim dat As DataTable
        Dim rd As IntendedRunType


        Dim Ignore1 As String = "SELECT  IntendedRunTypeId, IntendedRunTypeCode, IntendedRunTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[IntendedRunType]"
        Dim Ignore2 As String = String.Empty


        Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, Ignore1, Ignore2)
            dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        For Each row As DataRow In dat.Rows
            rd = New IntendedRunType(mSysArgs, mDbTransaction)
            rd.OpenRecordByDataRow(row)
            recs.Add(rd)
        Next
        Return recs
    End Function

    ''' <summary>
    ''' Adds DeletedDate &gt;= value to a new filter that also carries the constructor's default
    ''' condition; the same filter shape is used by the four ByDeletedDate methods below.
    ''' </summary>
    Public Function IntendedRunTypesByDeletedDate(ByVal value As Date) As Linq.IQueryable(Of IntendedRunType)
        Dim filterArgs As New IntendedRunType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return IntendedRunTypes(filterArgs)
    End Function

    ''' <summary>
    ''' Non-web clients run LIST_SQL with the deleted-date condition; web clients go to the
    ''' provider.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New IntendedRunType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' The filter holds a DeletedDate &gt;= value condition, so the Nothing-filter path of
    ''' ListAsIntendedRunTypes() is not taken.
    ''' </summary>
    Public Function ListAsIntendedRunTypesByDeletedDate(ByVal value As Date) As List(Of IntendedRunType)
        Dim filterArgs As New IntendedRunType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsIntendedRunTypes(filterArgs)
    End Function

    ''' <summary>
    ''' Combo list limited to records whose deleted date is on or after value.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New IntendedRunType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts matching rows through the base RecordCount with the same filter.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New IntendedRunType.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function


#End Region

#Region "New()"
    ''' <summary>
    ''' The constructors differ only in whether system arguments and a transaction are supplied;
    ''' each passes them on to the matching base constructor.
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

    ''' <summary>
    ''' After the base initialisation, sets the readable class name and UsesDeletedDate, meaning
    ''' deletion is recorded in DeletedDate with EmptyDateValue for active rows.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True          'if record is not deleted, then deleteddate will be set to the empty date value
    End Sub

#End Region

#Region "GetOpenRecordSql, RecordData New(), mDataTableInit(), FieldNames()"

    ''' <summary>
    ''' Must list the same columns, in the same order, as FieldNames.OpenRecordSelect and
    ''' mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  IntendedRunTypeId, IntendedRunTypeCode, IntendedRunTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[IntendedRunType]"
    End Function

    ''' <summary>
    ''' The getter converts the row to a dictionary; the setter creates the row if needed, copies
    ''' the values in, and then derives OldId, mbIsNew and RecordIsDeleted from the loaded id and
    ''' deleted date.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' An id of 0 marks the data as new, so the next save inserts; any other id makes it an
            ' update of that id.
            mbIsNew = CInt(mDataRow("IntendedRunTypeId")) = 0

            RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue

        End Set
    End Property

    'mDataRow: This routine is used when a Dataset is used to hold the databae values, rather than a typed DataRow
    Protected Overrides Sub mDataTableInit()

        ' Defaults keep new rows readable: 0 id, empty strings, EmptyDateValue for the deleted
        ' date and no stamp. CreatedDateTime has no default and starts as DBNull.
        mDataTable = New DataTable()
        With mDataTable
            Dim column As DataColumn

            column = New DataColumn("IntendedRunTypeId", GetType(System.Int32))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("IntendedRunTypeCode", GetType(System.String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn("IntendedRunTypeDescription", GetType(System.String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn("DeletedDate", GetType(System.DateTime))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(column)
            column = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

        End With
    End Sub

    ''' <summary>
    ''' Column-name constants; Id and IntendedRunTypeId name the same column. ToArray returns the
    ''' columns in the order of OpenRecordSelect, and InitDataRow and GetFieldNames rely on that
    ''' list.
    ''' </summary>
    Public Class FieldNames
        Public Const Id = "IntendedRunTypeId"
        Public Const IntendedRunTypeId = "IntendedRunTypeId"
        Public Const IntendedRunTypeCode = "IntendedRunTypeCode"
        Public Const IntendedRunTypeDescription = "IntendedRunTypeDescription"
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  IntendedRunTypeId, IntendedRunTypeCode, IntendedRunTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[IntendedRunType]"
        Public Shared Function ToArray() As String()
            Return New String() {IntendedRunType.FieldNames.IntendedRunTypeId, IntendedRunType.FieldNames.IntendedRunTypeCode, IntendedRunType.FieldNames.IntendedRunTypeDescription, IntendedRunType.FieldNames.DeletedDate, IntendedRunType.FieldNames.CreatedDateTime, IntendedRunType.FieldNames.ConcurTimeStamp}
        End Function
    End Class

#End Region

#Region "FilterArguments"

    ''' <summary>
    ''' Each property stores a condition on one column of TABLE_NAME; the optional argument sets the
    ''' comparison ("=", "&lt;&gt;", "&gt;=") and the getter returns the stored value or a default
    ''' when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments
        ''' <summary>
        ''' Every new filter starts with the default deleted-date condition.
        ''' </summary>
        Public Sub New()

            'Automatically adds the most likely filter condition when creating a filter by reffering to the DeletedDate
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub
        ''' <summary>
        ''' Returns 0 when no id condition is set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "IntendedRunTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "IntendedRunTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Code conditions are bound as AnsiString; the getter returns "" when none is set.
        ''' </summary>
        Public Property IntendedRunTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "IntendedRunTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "IntendedRunTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Returns "" when no description condition is set.
        ''' </summary>
        Public Property IntendedRunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "IntendedRunTypeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "IntendedRunTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Returns Date.MinValue when no deleted-date condition is set.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both bounds of a deleted-date range through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Returns Date.MinValue when no creation-time condition is set.
        ''' </summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range counterpart for the creation time.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Binary comparison used by IsTimeStampCurrent to match the stored stamp exactly; the
        ''' getter returns Nothing when no stamp condition is set.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value() As Byte)
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region "FetchDataTableForMobile "

	''' <summary>
	''' Same flow as ListAsDataTable, but the description column is aliased "Intended Run Type" and
	''' every column is table-qualified. Web clients get the provider's ListAsDataTable result, and
	''' any OptionalStringArgument other than empty throws.
	''' </summary>
	Public Function FetchDataTableForMobile(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

		Dim dat As DataTable
		Dim fieldNames As String
		Dim orderBySql As String
		Dim groupBySql As String
		Dim whereString As String

		Select Case mSysArgs.ClientType
			Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebClientDemo

				dat = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
				Return dat

			Case Else

				Select Case filterArgs.OptionalStringArgument
					Case ""
						fieldNames = "SELECT  [dbo].[IntendedRunType].IntendedRunTypeId, [dbo].[IntendedRunType].IntendedRunTypeCode AS [Intended Run Type Code], [dbo].[IntendedRunType].IntendedRunTypeDescription AS [Intended Run Type] FROM [dbo].[IntendedRunType]"
						' Shares the description ordering with LIST_SQL, so mobile and desktop
						' lists sort the same way.
						orderBySql = LIST_SQL_ORDER_BY
						groupBySql = ""
					Case Else : Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
				End Select

				whereString = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

				Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, fieldNames, whereString, orderBySql, groupBySql)
					dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
				End Using
				Return dat

		End Select
	End Function

#End Region

#End Region

End Class
