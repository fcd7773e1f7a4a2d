' Maps one row of the PackrunStatus table to an editable business object. It supports loading,
' saving, soft-deleting, reactivating and listing these rows on top of the Torvovia.Core base
' class. Field values live in mDataRow, whose columns mDataTableInit defines. OldId and mbIsNew
' decide whether a save runs an UPDATE or an INSERT. Each public data operation first checks
' mSysArgs.ClientType: mobile and WinApp clients pass the call to mSysArgs.DalvaVanProvider, and
' any other client builds SQL here. The nested FilterArguments class builds the WHERE conditions
' that the open, exists, list and delete methods pass to the base class.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Data.Common


''' <summary>
''' The DataContract attribute marks the class for WCF-style serialization. All persisted state sits
''' in the inherited mDataRow rather than in fields, so RecordData is the dictionary view that the
''' base class uses to copy that state in and out.
''' </summary>
<DataContract>
Public Class PackrunStatus
    Inherits Torvovia.Core.BaseBusinessClass


#Region " Class Constants"
    ''' <summary>
    ''' This column name serves as the display field, the find member, the parameter name and the
    ''' validated field, so renaming the column means changing only this constant.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackrunStatusDescription"
    Public Const ClassNameToText As String = "Packrun Status"
    Public Const TABLE_NAME As String = "[dbo].[PackrunStatus]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase reports this message against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent finds the stored stamp has moved on.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The description column is aliased with spaces so grid headers read naturally. CreateCommand
    ''' joins this text with the WHERE from the filter arguments and with LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackrunStatusID, PackrunStatusDescription As [Packrun Status Description] FROM [dbo].[PackrunStatus]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunStatusDescription"
#End Region
    ''' <summary>
    ''' The base class calls this to get filter arguments of the right type, so generic code still
    ''' picks up the default DeletedDate parameter added by the FilterArguments constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New PackrunStatus.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property used in a filter expression to its table column. For example, a MemberInfo
    ''' named "ID" yields "PackrunStatusID", and "PackrunStatusDescription" yields itself. Any
    ''' property not listed here, such as Packruns, throws NotSupportedException, so a newly added
    ''' filterable property needs its own Case.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PackrunStatusID"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException(String.Concat("Using the property '", m.Name, "' in filter expressions is not supported."))
        End Select
    End Function

#Region " Object Metadata"
#Region " Common Properties"

    ''' <summary>
    ''' Returning False keeps this type out of the framework's generic editing UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' The text is built from the description alone, so two rows with the same description give the
    ''' same UniqueDescription and ToString.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.PackrunStatusDescription)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the identity column, so combo controls bind to
    ''' the integer ID.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PackrunStatusID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PackrunStatusID"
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

#End Region


#Region "Properties"

    ''' <summary>
    ''' A DBNull key reads as 0. OpenRecord and DeleteRecord treat 0 as an unspecified record, and
    ''' RecordData treats a row with key 0 as new.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PackrunStatusID")) Then Return 0
            Return mDataRow("PackrunStatusID")
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, so a later read of ID returns 0 for
            ' either.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PackrunStatusID") = DBNull.Value
            Else
                mDataRow("PackrunStatusID") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The RadPropertyKey attribute ties the property to its table and column. StringLength(50) and
    ''' Required are data-annotation rules for UI validation. ValidateRecord repeats only the
    ''' required check.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PackrunStatus]", DISPLAY_FIELDNAME)> _
    <System.ComponentModel.DisplayName("Description")> _
    <System.ComponentModel.DataAnnotations.StringLength(50)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property PackrunStatusDescription() As String
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal value As String)
            ' The value is trimmed before storing, so "  Open  " is saved as "Open". An all-space
            ' value becomes empty and then fails ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property


    ''' <summary>
    ''' The DeletedDate setter is the one place that ties the stored date to RecordIsDeleted, so
    ''' soft-delete state should be changed through it rather than through mDataRow directly.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PackrunStatus]", "DeletedDate")> _
    <System.ComponentModel.DisplayName("Deleted Date")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' The default Date (CDate(Nothing), 1 January year 1) is normalised to EmptyDateValue.
            ' Assigning Nothing therefore marks the record as not deleted.
            If value = CDate(Nothing) Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' Any date other than EmptyDateValue flags the record as deleted, whether the date is
            ' in the past or the future.
            Me.RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property


    ''' <summary>
    ''' This property is read-only: the INSERT and UPDATE commands never write CreatedDateTime, so
    ''' the stored value is whatever the database holds for the row.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PackrunStatus]", "CreatedDateTime")> _
    <System.ComponentModel.DisplayName("Created Date Time")> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A row whose CreatedDateTime is DBNull reads as the default Date rather than throwing
            ' on conversion.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return CDate(Nothing)
            Return CDate(mDataRow("CreatedDateTime"))
        End Get
    End Property

    ''' <summary>
    ''' The UIHint hides this value in web forms, but it must still round-trip.
    ''' CreateUpdateDbCommand compares it in its WHERE clause, so a missing or stale stamp makes the
    ''' update affect zero rows.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[PackrunStatus]", "ConcurTimeStamp")> _
<System.ComponentModel.DisplayName("Concur Time Stamp")> _
<System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return CType(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal value As Byte())
            ' Storing Nothing here leaves the UPDATE with no stamp to match.
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


#Region "Child Object properties"

    ''' <summary>
    ''' Each read builds a new Packrun object and runs a fresh query, passing this record's ID and
    ''' CreatedDateTime. Cache the result when iterating more than once.
    ''' </summary>
    Public ReadOnly Property Packruns() As List(Of Packrun)
        Get

            Dim p As New Packrun(mSysArgs, mDbTransaction)
            Return p.ListAsPackrunsByPackrunStatusId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property


#End Region

#End Region

#End Region

#Region "Methods"

#Region "Generated Methods"

#Region " Create New "

    ''' <summary>
    ''' Resets the object to an unsaved record. mbIsNew makes the next SaveRecord build an INSERT,
    ''' and OldId = 0 clears the key that an UPDATE would target.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = Me.CreateDataRow
        ' CreateInsertDbCommand lists only the description and DeletedDate, so this timestamp
        ' exists only in memory until the record is reopened.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps the current field values but zeroes the key and marks the object new, so the next
    ''' SaveRecord inserts a copy under a fresh identity. ConcurTimeStamp is left as it was, but an
    ''' insert binds that parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PackrunStatusID") = 0
    End Sub

#End Region

#Region " Open Record "


    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without a query. Any other value must convert to Integer, or
    ''' CType throws before the lookup runs.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim f As New PackrunStatus.FilterArguments
        With f
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With
        Return RecordExists(f)
    End Function

    ''' <summary>
    ''' A blank row from a fresh instance's table is the template. The base overload takes the three
    ''' arguments together with the full FieldNames list, so every column in FieldNames.ToArray is
    ''' covered.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dumTable As DataTable = New PackrunStatus(mSysArgs, mDbTransaction).mDataTable
        Dim dum As DataRow = dumTable.NewRow()
        InitDataRow(dataRow, dum, PackrunStatus.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' The base class does the work. This overload only fixes the key type to Integer.
    ''' </summary>
    Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return PackrunStatus.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' The key is converted to Integer before the check, so a non-numeric value throws here instead
    ''' of returning a MethodResult.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        'run time error if synthetic key is zero (0)
        If CType(value, Integer) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.GeneralError, "Unable to open record where Id has not been specified.")
        ' The lookup goes through FilterArguments with only the Id condition set after
        ' ClearFilterParameters, and the base OpenRecordByFilterArguments then loads the matching
        ' row into mDataRow.
        Dim f As New PackrunStatus.FilterArguments
        With f
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With
        Return Me.OpenRecordByFilterArguments(f)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region " Save Record "

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The event type is chosen before anything else because mbIsNew is reset after a successful
    ''' insert. The same value is passed to both the audit and the broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        'Save the Record
        'This saves either inserts a new record, or updates an existing record in the table.

        Dim myMethodResult As IMethodResult = New MethodResult
        Dim eventType As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            eventType = IObjectEvents.zalbeRexAction.Add
        Else
            eventType = IObjectEvents.zalbeRexAction.Update
        End If

        'Validate Record Data
        Select Case mSysArgs.ClientType
            ' Mobile and WinApp clients hand the whole save to the provider. Local validation, the
            ' concurrency check and the audit in the other branch are not run here, and the
            ' provider fills the error text.
            Case ISystemArguments.ClientTypeIndex.ClientMobile, ISystemArguments.ClientTypeIndex.ClientWinApp

                Dim result As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    ' record saved
                    If broadCastEvents Then
                        Me.Broadcast(eventType, Me.ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    ' Failed something nasty happened.
                    result.Result = IMethodResult.MethodResultStatus.RemoteMethodExecutionFailure
                End If
                Return result

            Case Else

                ' This is cleared first so that only a concurrency failure in this call leaves it
                ' True, which tells the caller to reload the record.
                ReOpenRequired = False
                'generated validation
                Dim validationErrors As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()
                ' Database-backed checks add to the same list as the field checks, so a stale
                ' timestamp and an empty description can be reported together.
                ValidateRecordUsingDatabase(validationErrors)

                If validationErrors.Count > 0 Then
                    Return New MethodResult(validationErrors)
                End If

                ' Validation, including the timestamp query, runs before this test, so even an
                ' unchanged record can fail with the concurrency message.
                If Not HasChanges() Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try

                    ' SaveRecordDbCommandCreate takes mbIsNew as its insert flag, so the command
                    ' text and the ConcurTimeStamp parameter direction always agree.
                    Dim myDbCommand As DBCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' execute the command and if its an insert, get the new identity column value
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ' Zero affected rows means the UPDATE found no row with both OldId and the
                        ' old stamp: another user changed it, or the row is gone. For an insert,
                        ' the INSERT itself always adds one row.
                        ReOpenRequired = True

                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordChangedByAnotherUser)
                    End If
                    ' An insert learns its new key only from the ReturnId output parameter set by
                    ' SCOPE_IDENTITY in the batch.
                    If mbIsNew Then
                        mDataRow("PackrunStatusID") = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
                    End If

                    If "ConcurTimeStamp".Length > 0 Then
                        ' The output value written by the trailing SELECT replaces the local
                        ' stamp, so the next update compares against the value just stored.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' The audit is written while mDataRow still holds its pending changes.
                    ' AcceptChanges then makes the current values the new baseline for HasChanges.
                    SaveRecordAudit(eventType)
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(eventType, ID)
                    End If

                    ' OldId must follow the saved key, because CreateUpdateDbCommand and
                    ' IsTimeStampCurrent both look the row up by OldId rather than by ID.
                    OldId = Me.ID()


                    mbIsNew = False

                    myMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception

                    ' Any failure in the try block, including a failed command, is returned as a
                    ' MethodResult rather than thrown. mbIsNew and OldId then keep their earlier
                    ' values, so a retry repeats the same kind of save.
                    myMethodResult = New MethodResult("Error Saving Packrun Status", ex)

                End Try
                Return myMethodResult

        End Select

    End Function

    ''' <summary>
    ''' Syncs a checked-list UI with this table: each checked ID without a row gets one inserted,
    ''' and each unchecked ID with a row is deleted. parentObjectTypeName and optionalArgument are
    ''' used only on the provider branch.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        '   PackrunStatus
        Dim pId As Integer = CType(parentId, Integer)
        Dim f As New PackrunStatus.FilterArguments
        Dim myMethodResult As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ClientMobile, ISystemArguments.ClientTypeIndex.ClientWinApp
                Dim result As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    ' Failed something nasty happened.
                    result.Result = IMethodResult.MethodResultStatus.RemoteMethodExecutionFailure
                End If
                Return result


            Case Else

                With f
                    ' An empty checkedValues array skips the loop. A Nothing array throws on
                    ' .Length.
                    For n As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CType(checkedValues(n), Integer)
                        .ClearFilterParameters()
                        .Id = checkedId

                        ' The filter object f is shared by both loops, so it is cleared before
                        ' each ID.
                        If Not RecordExists(f) Then
                            Me.AddNew()
                            ' Broadcasting is off for each insert. The loop stops at the first
                            ' failed save and returns its result, so earlier inserts stay in
                            ' place.
                            Dim mr As IMethodResult = Me.SaveRecord(False)
                            If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return mr
                            End If
                        End If

                    Next

                    'Do Unchecked Items
                    For n As Integer = 0 To unCheckedValues.Length - 1
                        ' Each unchecked value must convert to Integer, or CType throws out of the
                        ' method.
                        Dim unCheckedId As Integer = CType(unCheckedValues(n), Integer)
                        .ClearFilterParameters()
                        .Id = unCheckedId

                        If RecordExists(f) Then
                            ' EnforceDelete stays True on this instance after the loop, so later
                            ' deletes through the same object also skip the foreign-key checks.
                            Me.EnforceDelete = True
                            'means skip over foreign key checking on delete
                            Dim mr As IMethodResult = Me.DeleteRecordsByFilterArguments(f, False, True)
                            If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return mr
                            End If

                        End If

                    Next
                End With

                ' Success is returned only after both loops finish without a failed save or
                ' delete.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As DBCommand

        ' The command is chosen by mbIsNew while parameter direction follows bIsInsert, so callers
        ' must pass the same flag for the two to match.
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' Only the description and DeletedDate are written. The ID comes from the identity column and
    ''' the stamp from the database.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DBCommand

        Dim sSQL As StringBuilder = New StringBuilder
        sSQL.Append("INSERT INTO [dbo].[PackrunStatus](")
        sSQL.Append(DISPLAY_FIELDNAME)
        sSQL.Append(", DeletedDate")
        sSQL.Append(") VALUES(")
        sSQL.Append(" @PackrunStatusDescription")
        sSQL.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity created in this batch's scope. The same SELECT reads
        ' the row's new ConcurTimeStamp into the output parameter, which SaveRecord copies back.
        sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunStatus] WHERE PackrunStatusID= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSQL.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet, while the parameters for it are
    ''' added by SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DBCommand

        Dim sSQL As StringBuilder = New StringBuilder
        sSQL.Append("UPDATE [dbo].[PackrunStatus] SET ")
        sSQL.Append(SaveRecordUpdateSQLGet())
        ' Matching on both key and stamp makes the statement update nothing when the row changed
        ' since it was read, and SaveRecord turns that zero row count into
        ' RecordChangedByAnotherUser.
        sSQL.Append(" WHERE PackrunStatusID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' ReturnId echoes the key so SaveRecord can read the same output parameter for inserts and
        ' updates, and the stamp is read back after the update.
        sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunStatus] WHERE PackrunStatusID=@WhereId")
        Dim myCommand As DBCommand = myDb.GetSqlStringCommand(sSQL.ToString)
        ' WhereId is bound to OldId, not to the current ID, so the row being updated is the one
        ' that was opened or last saved.
        myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)

        Return myCommand

    End Function

    ''' <summary>
    ''' The cast to SqlCommand assumes a SQL Server database, as the SCOPE_IDENTITY and bracketed
    ''' names in the SQL also do.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PackrunStatusDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        With CType(myDbCommand, System.Data.SqlClient.SqlCommand)
            ' The parameter is sized to 14 bytes so it can carry the stamp in both directions.
            Dim p As System.Data.SqlClient.SqlParameter = .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            ' On insert there is no old stamp, so the parameter is output only. On update it sends
            ' the current stamp for the WHERE clause and receives the new one.
            If bIsInsert Then
                p.Direction = ParameterDirection.Output
            Else
                p.Direction = ParameterDirection.InputOutput
                p.Value = ConcurTimeStamp
            End If
        End With

        ' ReturnId is declared in both batches, so it is added for inserts and updates alike.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " Validate Record "

    ''' <summary>
    ''' String.IsNullOrEmpty catches both Nothing and "" here. Because the setter trims, a
    ''' description of spaces only also fails.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        If String.IsNullOrEmpty(Me.PackrunStatusDescription) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' This check is Overridable so a subclass can add more database checks to the same error list
    ''' before SaveRecord decides.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' The check looks up the row by OldId together with the in-memory stamp and leaves the
    ''' comparison to the base overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim f As New PackrunStatus.FilterArguments

        With f
            .ClearFilterParameters()
            ' OldId is 0 for a new record, so the lookup targets the key of the last opened or
            ' saved row.
            .Id = OldId
            .ConcurTimeStamp() = ConcurTimeStamp

        End With
        Return Me.IsTimeStampCurrent(f)

    End Function

#End Region

#Region "Delete Record"

    ''' <summary>
    ''' Deletes by key. The server path reopens the record into this instance, runs DeleteRecordOK
    ''' and DeleteChildren, then executes the delete command built from an Id filter. A failure at
    ''' any step returns its result before the command runs.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero, so a key passed as another numeric type
        ' with value 0 continues to OpenRecord, which rejects it there.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.GeneralError, "Unable to delete " & Me.ClassNameAsWords & " & record where PackrunStatusID has not been specified.")
        End If
        'Delete the Record
        Select Case mSysArgs.ClientType
            ' The provider receives EnforceDelete and ignoreWarnings, so mobile and WinApp clients
            ' make the same choices remotely.
            Case ISystemArguments.ClientTypeIndex.ClientMobile, ISystemArguments.ClientTypeIndex.ClientWinApp
                Dim result As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    ' record deleted
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    ' Failed something nasty happened.
                    result.Result = IMethodResult.MethodResultStatus.RemoteMethodExecutionFailure
                End If
                Return result
            Case Else

                Dim myMethodResult As IMethodResult

                Try

                    ' Opening the record replaces this instance's data with the row being deleted.
                    myMethodResult = Me.OpenRecord(value)
                    ' When the opened row's DeletedDate is earlier than the server date and
                    ' EnforceDelete is off, Success is returned without running the checks, the
                    ' delete command, the audit or the broadcast.
                    If myMethodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
                    If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myMethodResult
                    ' Delete checks
                    myMethodResult = Me.DeleteRecordOK(value, True)
                    If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myMethodResult
                    'delete children
                    myMethodResult = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myMethodResult
                    'OK, Delete This record
                    Dim f As New FilterArguments

                    With f
                        .ClearFilterParameters()
                        .Id = value
                    End With

                    ' The command comes from the base CreateDeleteDbCommand with only the Id
                    ' filter, and its affected row count is not checked.
                    Using dbCommand As DBCommand = Me.CreateDeleteDbCommand(f)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    ' Marking the object as deleted comes before the audit and the broadcast, so
                    ' both see the deleted state.
                    Me.RecordIsDeleted = True

                    DeleteRecordAudit()


                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)


                Catch ex As Exception

                    If TypeOf ex Is System.Data.SqlClient.SqlException Then
                        ' Only a SqlException with this error number gets the foreign-key message
                        ' built by CoreApplication. Every other exception gets the general
                        ' message.
                        Const FOREIGN_KEY_CONSTRAINT As Integer = 547
                        If CType(ex, System.Data.SqlClient.SqlException).Number = FOREIGN_KEY_CONSTRAINT Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If

                    Return New MethodResult("Error Deleting 'Packrun Status' Record: " & ex.Message, ex)

                End Try

        End Select
    End Function
    ''' <summary>
    ''' Returns GeneralError unless no blocking condition is found. On the server path the only
    ''' blocker is existing Packrun rows that use this status.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        'These Checks with regard to Foreign key constaint relationships 
        'But can also check other referential integrity issues, and give warnings,
        'dependent on record status as to whether its safe to delete.

        Dim myMethodResult As New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.GeneralError)

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientMobile OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientWinApp Then
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myMethodResult.ErrorMessage, myMethodResult.WarningMessage, ignoreWarnings) Then
                myMethodResult.Result = IMethodResult.MethodResultStatus.Success
            Else
                myMethodResult.Result = IMethodResult.MethodResultStatus.GeneralError
            End If
            Return myMethodResult
        Else


            Dim sClassNameAsWords As String = ClassNameAsWords
            Dim nRecs As Integer
            Dim l As Packrun
            l = New Packrun(mSysArgs, mDbTransaction)
            ' The count is taken as of DateTime.Now on the calling machine, while DeleteRecord
            ' compares DeletedDate against the server date.
            nRecs = l.RecordCountByPackrunStatusId(CType(value, Integer), DateTime.Now)
            ' With 3 matching Packrun rows, the message reads "<this ClassNameAsWords> is
            ' currently assigned to 3 <Packrun ClassNameAsWords> record(s), cannot delete",
            ' followed by a line break.
            If nRecs > 0 Then
                myMethodResult.ErrorMessage = myMethodResult.ErrorMessage & sClassNameAsWords & " is currently assigned to " & nRecs & " " & l.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End If

            ' Any error text means failure. Only with no errors does ignoreWarnings decide whether
            ' the warning text is checked.
            If Len(myMethodResult.ErrorMessage) > 0 Then
                Return myMethodResult
            Else
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    If Len(myMethodResult.WarningMessage) > 0 Then
                        Return myMethodResult
                    Else
                        myMethodResult.Result = IMethodResult.MethodResultStatus.Success
                        Return myMethodResult
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' The base overload receives a fresh PackrunStatus to do the per-ID deletes, so this
    ''' instance's loaded record is left untouched.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New PackrunStatus(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A new FilterArguments carries only its default DeletedDate parameter, so the rows removed
    ''' are those that condition selects. Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Return Me.DeleteRecordsByFilterArguments(New PackrunStatus.FilterArguments, False, False)
    End Function

    ''' <summary>
    ''' PackrunStatus has no child rows to delete here. Packrun references are blocked by
    ''' DeleteRecordOK instead.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            Return New MethodResult("Error deleting child records for Packrun Status", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As PackrunStatus.FilterArguments

        Dim f As New PackrunStatus.FilterArguments
        If Me.EnforceDelete Then
            f.ClearFilterParameters()
        End If

        Return f

    End Function

    ''' <summary>
    ''' Restores a soft-deleted record by clearing DeletedDate on a separate instance and saving it,
    ''' then brings back child Packrun rows. Each failure is thrown as an ApplicationException
    ''' rather than returned.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then Exit Sub

        Dim myPackrunStatus As New PackrunStatus(mSysArgs, mDbTransaction)
        Dim myMethodResult As IMethodResult = myPackrunStatus.OpenRecord(value)
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(myMethodResult.ErrorMessage)

        ' The date is taken before it is cleared and moved back one minute. For a row deleted at
        ' 10:30 the children are listed with 10:29, so rows deleted with the parent fall inside
        ' the lookup.
        Dim originalDeletedDate As Date = myPackrunStatus.DeletedDate.AddMinutes(-1)
        myPackrunStatus.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        myMethodResult = myPackrunStatus.SaveRecord()
        If myMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.ApplicationException(myMethodResult.ErrorMessage)

        ' Children are reactivated only after the parent save succeeds, so a failure leaves them
        ' as they were.
        Me.ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Each child's ReActivateRecord runs its own save and its own child pass, so reactivation goes
    ''' down the whole tree.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        ' Child Packrun
        Dim myPackruns As List(Of Packrun)

        myPackruns = New Packrun(mSysArgs, mDbTransaction).ListAsPackrunsByPackrunStatusId(CType(value, Integer), originalDeletedDate)
        For Each myPackrun As Packrun In myPackruns
            myPackrun.ReActivateRecord(myPackrun.ID)
        Next

        ' end of children

    End Sub

#End Region

#Region "ListAs Methods"


    ''' <summary>
    ''' Filters come from a new FilterArguments, which carries its default DeletedDate condition.
    ''' </summary>
    Public Function PackrunStatuss() As IQueryable(Of PackrunStatus)
        Return PackrunStatuss(New PackrunStatus.FilterArguments)
    End Function

    ''' <summary>
    ''' Rows are loaded eagerly, and each one is opened into its own PackrunStatus sharing this
    ''' object's arguments and transaction.
    ''' </summary>
    Private Function PackrunStatuss(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of PackrunStatus)
        Dim list As List(Of PackrunStatus) = New List(Of PackrunStatus)
        Dim mydt As DataTable
        Dim mydr As DataRow
        Dim myPackrunStatus As PackrunStatus
        Dim sSQL As String = "SELECT  PackrunStatusID, PackrunStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunStatus]"
        Dim sOrderBySQL As String = String.Empty

        Using myDbCommand As DBCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBySQL)
            mydt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each mydr In mydt.Rows
            myPackrunStatus = New PackrunStatus(mSysArgs, mDbTransaction)
            myPackrunStatus.OpenRecordByDataRow(mydr)
            list.Add(myPackrunStatus)
        Next


        ' AsQueryable over an in-memory array means later LINQ operators run in memory, not as
        ' SQL.
        Return list.ToArray.AsQueryable

    End Function


    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PackrunStatus.FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported on the server path. Any other value throws
    ''' SystemException, and a Nothing filterArgs fails when that property is read.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        'ListAsDataTable
        'Get a collection of DataRows for the table

        Dim mydt As DataTable
        Dim sSelectSQL As String
        Dim sOrderBySQL As String
        Dim sGroupBySQL As String
        Dim sWhereSQL As String

        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientMobile OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.ClientWinApp Then
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

        ElseIf filterArgs.OptionalStringArgument = "" Then
            sSelectSQL = LIST_SQL
            sOrderBySQL = LIST_SQL_ORDER_BY
            sGroupBySQL = ""
        Else
            Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End If

        ' The WHERE text is built from the filter's parameter list, and the same filterArgs goes
        ' to CreateCommand with it.
        sWhereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As DBCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelectSQL, sWhereSQL, sOrderBySQL, sGroupBySQL)
            mydt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Return mydt

    End Function

#End Region

#Region "Combo Controls"

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PackrunStatus.FilterArguments)
    End Function

    ''' <summary>
    ''' This changes the caller's filterArgs by adding an ID greater-than condition, so a reused
    ''' filter object keeps it.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        If filterArgs.OptionalStringArgument = "" Then
            Dim myOrderBy As String = ""
            Dim mySelect As String = ""
            Dim myGroupBy As String = ""
            Dim myWhere As String

            ' The columns are aliased ID and Description, which combo binding reads, and the rows
            ' are sorted by description.
            mySelect = "SELECT  " & "[dbo].[PackrunStatus].PackrunStatusID As [ID], [dbo].[PackrunStatus].PackrunStatusDescription AS [Description] FROM [dbo].[PackrunStatus]"
            myOrderBy = " ORDER BY [dbo].[PackrunStatus].PackrunStatusDescription ASC"

            If filterArgs Is Nothing Then filterArgs = New FilterArguments

            With CType(filterArgs, FilterArguments)
                ' This sets the operator to ">" with value -1, giving PackrunStatusID > -1
                ' alongside the caller's conditions.
                .Id(">") = -1
            End With
            myWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
            Return FetchListForComboControl(filterArgs, mySelect, myWhere, myOrderBy, myGroupBy)
        Else
            Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End If


    End Function

    ''' <summary>
    ''' The field list is passed in empty. GetMappedFieldNames sets the names when a map is used,
    ''' and IsRecordUniqueInDataTable checks the row against the table on those names.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        'just declare a zero length array of field names
        'MapFieldNames Sub will set these if map is used.
        Dim saFieldNames(-1) As String
        saFieldNames = Me.GetMappedFieldNames(saFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, saFieldNames)

    End Function

#End Region

#Region "Fetchlists"

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySQL As String = String.Empty
        Return FetchList(filterArgs, orderBySQL)
    End Function

    ''' <summary>
    ''' orderBySql is passed through unchanged. The one-argument overload sends an empty string, so
    ''' its rows have no ORDER BY from here.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim mySelect As String
        Dim myOrderBy As String
        Dim mygroupby As String
        Dim myWHERE As String

        ' Only the empty OptionalStringArgument is handled, so mySelect and myGroupBy are always
        ' set before use.
        Select Case filterArgs.OptionalStringArgument

            Case ""


                mySelect = "SELECT [dbo].[PackrunStatus].PackrunStatusID AS [ID], " & _
                "[dbo].[PackrunStatus].PackrunStatusDescription AS [Description], " & _
                "[dbo].[PackrunStatus].DeletedDate AS [Deleted Date], " & _
                "[dbo].[PackrunStatus].ConcurTimeStamp AS [Concur Time Stamp]" & _
                " FROM [dbo].[PackrunStatus] "

                myGroupBy = ""

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        myWHERE = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, mySelect, myWHERE, orderBySql, myGroupBy)

    End Function

    ''' <summary>
    ''' The server path has no named fetches, so every fetchName throws SystemException there. Only
    ''' the provider branch can return data.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientMobile, ISystemArguments.ClientTypeIndex.ClientWinApp
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function


    ''' <summary>
    ''' On the server path every methodName is rejected: errmsg names the method and type, and False
    ''' is returned instead of throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientMobile, ISystemArguments.ClientTypeIndex.ClientWinApp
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
    ''' This DataSet overload rejects every fetchName on the server path in the same way.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientMobile, ISystemArguments.ClientTypeIndex.ClientWinApp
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

#End Region

#Region "TypeSafe, Generated Methods"

#Region "List As Methods"

    ''' <summary>
    ''' Nothing is passed as the filter, so no default DeletedDate parameter is added by this method
    ''' itself.
    ''' </summary>
    Public Function ListAsPackrunStatuss() As List(Of PackrunStatus)
        Return ListAsPackrunStatuss(Nothing)
    End Function

    Private Function ListAsPackrunStatuss(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PackrunStatus)
        Dim myPackrunStatuss As List(Of PackrunStatus) = New List(Of PackrunStatus)
        Dim myTable As DataTable
        Dim myRow As DataRow
        Dim myPackrunStatus As PackrunStatus
        Dim sSQL As String = "SELECT  PackrunStatusID, PackrunStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunStatus]"

        Using myDbCommand As DBCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, String.Empty)
            myTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using


        For Each myRow In myTable.Rows

            myPackrunStatus = New PackrunStatus(mSysArgs, mDbTransaction)
            myPackrunStatus.OpenRecordByDataRow(myRow)
            myPackrunStatuss.Add(myPackrunStatus)
        Next
        Return myPackrunStatuss

    End Function
    ''' <summary>
    ''' This adds a DeletedDate &gt;= value condition to a filter that already holds the
    ''' constructor's default DeletedDate parameter. The ByDeletedDate methods below build the
    ''' filter the same way.
    ''' </summary>
    Public Function PackrunStatussByDeletedDate(ByVal value As Date) As IQueryable(Of PackrunStatus)
        Dim filterArgs As FilterArguments = New PackrunStatus.FilterArguments

        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return PackrunStatuss(filterArgs)

    End Function


    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As FilterArguments = New PackrunStatus.FilterArguments

        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' The List result suits callers that change the collection, unlike the IQueryable from
    ''' PackrunStatussByDeletedDate.
    ''' </summary>
    Public Function ListAsPackrunStatussByDeletedDate(ByVal value As Date) As List(Of PackrunStatus)
        Dim filterArgs As FilterArguments = New PackrunStatus.FilterArguments

        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsPackrunStatuss(filterArgs)
    End Function

#End Region

#Region "FetchList for Combo control"

    ''' <summary>
    ''' The filter is passed to FetchListForComboControl, which also adds the ID &gt; -1 condition
    ''' to it.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As FilterArguments = New PackrunStatus.FilterArguments

        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)

    End Function

#End Region

#Region "Record Count"

    ''' <summary>
    ''' The count runs in the base RecordCount using the same DeletedDate &gt;= value filter as the
    ''' list methods.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As FilterArguments = New PackrunStatus.FilterArguments

        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return Me.RecordCount(filterArgs)
    End Function

#End Region


#End Region

#Region "New Methods"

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
    ''' The base class runs this setup, which sets the readable class name used in error messages
    ''' and turns on soft delete through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = PackrunStatus.ClassNameToText
        Me.UsesDeletedDate = True

    End Sub


#End Region

#Region "Others"

    ''' <summary>
    ''' The column list and its order match FieldNames.OpenRecordSelect and FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PackrunStatusID, PackrunStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunStatus]"
    End Function

    ''' <summary>
    ''' Loading through this setter rebuilds the object's state flags from the data, so it can stand
    ''' in for OpenRecord when the data comes from elsewhere.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is taken from the loaded ID so a later UPDATE targets this row.
            OldId = Me.ID

            ' A key of 0 marks the data as unsaved. A DBNull key would make CInt throw here, not
            ' read as 0 as the ID property does.
            mbIsNew = (CInt(mDataRow("PackrunStatusID")) = 0)
            ' This applies the same rule as the DeletedDate setter: any date other than
            ' EmptyDateValue means deleted.
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' The column defaults set here are what AddNew and InitDataRow start from: ID 0, an empty
    ''' description and DeletedDate set to EmptyDateValue.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        Me.mDataTable = New DataTable
        With Me.mDataTable
            Dim col As DataColumn

            col = New DataColumn("PackrunStatusID", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            ' CreatedDateTime has no default, so new rows hold DBNull until AddNew sets it. The
            ' property getter returns the default Date in that case.
            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With

    End Sub

#End Region

#End Region

#Region "FilterArguments"
    ''' <summary>
    ''' Each property sets or reads one column condition on the table. The optional operator
    ''' defaults to "=" and is passed to SetFilter with the value.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments


#Region "Properties"

        ''' <summary>
        ''' The getter returns 0 when no Id condition is set, and Id("&gt;") = -1 gives
        ''' PackrunStatusID &gt; -1.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer

            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackrunStatusID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackrunStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackrunStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The range is set through the base SetDateRange on the DeletedDate column.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Every new instance starts with the base default DeletedDate parameter, so lookups that
        ''' need only the Id call ClearFilterParameters before setting it.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(PackrunStatus.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

#End Region

#Region "FieldNames"
    ''' <summary>
    ''' These constants are column names for callers building filters or reading rows. Id and
    ''' PackrunStatusId both name the key column.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "PackrunStatusID"
        Public Const PackrunStatusId As String = "PackrunStatusID"
        Public Const PackrunStatusDescription As String = "PackrunStatusDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  PackrunStatusID, PackrunStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunStatus]"

        ''' <summary>
        ''' The order matches the SELECT in OpenRecordSelect, and InitDataRow and GetFieldNames both
        ''' use this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"PackrunStatusID", "PackrunStatusDescription", PackrunStatus.FieldNames.DeletedDate, PackrunStatus.FieldNames.CreatedDateTime, PackrunStatus.FieldNames.ConcurTimeStamp}
        End Function

    End Class

#End Region

#Region "PackrunStatusIndex"
    ''' <summary>
    ''' Values 1 to 3 are status keys, 0 means Undefined and -1 means Na.
    ''' </summary>
    Public Enum PackrunStatusIndex As Integer
        Undefined = 0
        Na = -1
        Current = 1
        Completed = 2
        Pending = 3
        ''' <summary>
        ''' InProgress and Open both equal Current (1), so a Select Case on this enum treats all
        ''' three names as one case.
        ''' </summary>
        InProgress = Current
        Open = Current
    End Enum

#End Region

End Class
