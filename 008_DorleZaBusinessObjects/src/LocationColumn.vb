''' <summary>
''' This business object holds one row of [dbo].[LocationColumn] in mDataRow. WCF and
''' Silverlight clients hand data operations to DalvaVanProvider, while other clients run SQL
''' directly.
''' </summary>
<System.Runtime.Serialization.DataContract()>
Public Class LocationColumn
    Inherits Torvovia.Core.BaseBusinessClass


    'Property mappings to the database
    Public Const DISPLAY_FIELDNAME As String = "LocationColumnCode"
    ''' <summary>
    ''' ClassNameAsWords is set from this constant in NewCommon, so the delete error messages built
    ''' from ClassNameAsWords read "Location Column".
    ''' </summary>
    Public Const ClassNameToText As String = "Location Column"
    '''Name of the database table linked to this business object.
    Public Const TABLE_NAME As String = "[dbo].[LocationColumn]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent reports that the stored row no longer carries the timestamp this object
    ''' holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' ListAsDataTable uses this as its base query on the local path. The alias makes the grid
    ''' heading read "Location Column Code". The WHERE text from the filter arguments and
    ''' LIST_SQL_ORDER_BY are handed to CreateCommand as separate pieces, so this string must not
    ''' contain a WHERE or ORDER BY of its own.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT LocationColumnId, LocationColumnCode As [Location Column Code] FROM [dbo].[LocationColumn]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LocationColumnCode"

    ''' <summary>
    ''' Returning the nested FilterArguments means generic base code gets a filter whose constructor
    ''' has already added the default DeletedDate parameter for this table.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a reflected property to the column name used in filter expressions. Only five member
    ''' names are accepted; any other name throws NotSupportedException rather than returning a
    ''' guess. For example, a member named "LocationColumnCode" matches DISPLAY_FIELDNAME and
    ''' returns FieldNames.LocationColumnCode, which is the same string, while a member named "ID"
    ''' returns "LocationColumnId".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case DISPLAY_FIELDNAME
                Return FieldNames.LocationColumnCode

            Case "DeletedDate"
                Return FieldNames.DeletedDate

            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime

            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp

            Case Else
                ' ''Property not found
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' The base value is replaced by a constant, so nothing about the record's state changes this
    ''' answer.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            'deliberetely turn off generic UI screens as this object is assigned a custom friendly UI.
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription, so any list or binding that calls ToString shows the code
    ''' number.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription

    End Function

    ''' <summary>
    ''' The text is built from the integer code alone. The separator test runs against a builder
    ''' that is still empty, so no ", " is written. For code 12 the result is "12", and for a fresh
    ''' row (default code 0) it is "0".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String

        Get
            Dim s As New System.Text.StringBuilder

            If s.Length > 0 Then s.Append(", ")
            s.Append(Me.LocationColumnCode.ToString)

            Return s.ToString
        End Get
    End Property

    ''''<Summary>
    ''''Return the name of the database field used to store this name unique to the object
    ''''</Summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            ' The find member and DisplayMember both resolve to the code column, so lookups by
            ' name and the text shown in lists use the same field.
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both resolve to "LocationColumnId", so the key used by
    ''' base-class lookups and the value bound by list controls stay the same column.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.LocationColumnId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.LocationColumnId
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

    ''' <summary>
    ''' Only passes the base value through; no field of this class affects it.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            ObjectHasBeenUpdated = MyBase.ObjectHasBeenUpdated()
        End Get
    End Property


    ''' <summary>
    ''' ID reads and writes the LocationColumnId cell of mDataRow. The getter turns DBNull into 0,
    ''' so callers that compare ID with 0 (OpenRecord, RecordData, ValidateRecordUsingDatabase)
    ''' treat a missing key as an unsaved record. The setter stores Nothing or DBNull as DBNull and
    ''' anything else as given; values are not converted to Integer here.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(Me.mDataRow(FieldNames.LocationColumnId)) Then
                ID = 0
            Else
                ID = Me.mDataRow(FieldNames.LocationColumnId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                Me.mDataRow(FieldNames.LocationColumnId) = DBNull.Value
            Else
                Me.mDataRow(FieldNames.LocationColumnId) = Value
            End If
        End Set
    End Property

    <System.ComponentModel.DisplayName("Code")> _
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.LocationColumnCode)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")> _
    Public Property LocationColumnCode() As Integer
        Get
            ' CType on a DBNull cell throws InvalidCastException, so this getter relies on the
            ' column default of 0 from mDataTableInit or on a loaded value. A fresh row therefore
            ' reads 0, which ValidateRecord rejects.
            Return CType(Me.mDataRow(FieldNames.LocationColumnCode), Integer)
        End Get
        Set(Value As Integer)
            Me.mDataRow(FieldNames.LocationColumnCode) = Value
        End Set
    End Property


    <System.ComponentModel.DisplayName("Deleted Date")> _
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CType(Me.mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(Value As Date)
            ' In Visual Basic, comparing a Date with Nothing tests for the default Date value. An
            ' unset date is therefore normalised to EmptyDateValue before the deleted flag is
            ' derived.
            If Value = Nothing Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue

            Me.mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time")> _
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(Me.mDataRow(FieldNames.CreatedDateTime)) Then
                CreatedDateTime = CDate(Nothing)
            Else
                CreatedDateTime = CType(Me.mDataRow(FieldNames.CreatedDateTime), Date)
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(Me.mDataRow(FieldNames.ConcurTimeStamp)) Then
                ConcurTimeStamp = Nothing
            Else
                ConcurTimeStamp = CType(Me.mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(Value As Byte())
            Me.mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    ''' <summary>
    ''' Resets the object to an unsaved, active record. mDataRow is replaced before the two
    ''' assignments below write into it, so any earlier field values are discarded. CreatedDateTime
    ''' gets the local clock time and DeletedDate gets EmptyDateValue, so the new record starts
    ''' active.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False

        Me.mDataRow = Me.CreateDataRow

        ' ''must create a new mDataRow here for new objects as we actually have a record
        ' ''in the data table for all properties. 

        Me.mDataRow(FieldNames.CreatedDateTime) = Date.Now()
        Me.mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every current field value but marks the object as new with key 0, so the next
    ''' SaveRecord inserts a copy instead of updating the original. The timestamp cell is left as it
    ''' is; on insert its parameter is output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow(FieldNames.LocationColumnId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        ' Adds nothing to the base check; the overload below funnels into this one.
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull key returns False without querying. Any other value is converted with CType, so
        ' a non-numeric value throws. An Id "=" filter is then built and passed to the overload
        ' above.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
            End With
            Return RecordExists(filterArgs)
        End If

    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway LocationColumn on the same arguments and transaction supplies a row from its
        ' freshly initialised table. That row carries the mDataTableInit defaults (0, 0,
        ' EmptyDateValue), which the base InitDataRow uses as the template for all five field
        ' names.
        Dim rowInit As DataRow = New LocationColumn(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, rowInit, FieldNames.ToArray)

    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Fixes the key type to Integer for the base lookup by code.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        ' Returns the five column names in FieldNames.ToArray order, key first.
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        'Confirm that value has been specified.
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ValidationError, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        ' All opening paths (by key, by code) end here, so base-class behaviour on no match
        ' applies to each of them.
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the record whose code equals the given integer. Unlike OpenRecord, a code of 0 is not
    ''' rejected up front; it is simply searched for.
    ''' </summary>
    Public Function OpenRecordByLocationColumnCode(ByVal locationColumnCode As Integer) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LocationColumnCode("=") = locationColumnCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Checks for a record by code through the filter overload of RecordExists, without loading it
    ''' into this object.
    ''' </summary>
    Public Function RecordExistsForLocationColumnCode(ByVal locationColumnCode As Integer) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LocationColumnCode("=") = locationColumnCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        ' The parameterless overload leaves the broadcast decision to the base class.
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves through one of two paths. WCF and Silverlight clients hand the whole object to
    ''' DalvaVanProvider and only map its Boolean to Success or nonSpecificError. Every other client
    ''' validates, checks for changes, runs the insert or update SQL, copies the generated key and
    ''' timestamp back into mDataRow, audits, accepts the row changes and optionally broadcasts.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim returnValue As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult()

        ' The action is chosen from mbIsNew before saving, because a successful save clears
        ' mbIsNew. The audit and the broadcast both need to report Create for a first save.
        Dim soloaction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction = If(mbIsNew, Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Create, Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Silverlight
                'DataProvider operations are intercepted by the IDataProvider interface implementation.
                Dim returnWCFValue As Torvovia.Core.MethodResult = New Torvovia.Core.MethodResult
                ' On this path no local validation, audit or AcceptChanges happens; success
                ' depends only on the provider's return value, and the error text comes back in
                ' ErrorMessage.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, returnWCFValue.ErrorMessage) Then
                    If broadCastEvents Then
                        MyBase.Broadcast(soloaction, Me.ID)       '22/02/2017: Moved from Class Level for efficiency.
                    End If
                    returnWCFValue.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success    'Exit if using DataProvider.
                Else
                    returnWCFValue.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.nonSpecificError
                End If
                Return returnWCFValue


            Case Else
                ' Cleared at the start of every local save, so ReOpenRequired is True only when
                ' this save's statement touched no rows.
                Me.ReOpenRequired = False

                ' Field rules run first and the database checks (code uniqueness and timestamp)
                ' add to the same list. Any error at all returns the whole list before SQL is
                ' built.
                Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = Me.ValidateRecord()
                Me.ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New Torvovia.Core.MethodResult(errors)
                End If

                ' An unchanged record returns Success without running SQL, auditing or
                ' broadcasting.
                If Not HasChanges() Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' SaveRecordDbCommandCreate picks INSERT or UPDATE from mbIsNew and passes
                    ' mbIsNew on as bIsInsert. The parameter directions therefore match the
                    ' statement.
                    Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsaffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

                    ' An update's WHERE clause requires both the old key and the old timestamp. A
                    ' row changed or removed since it was read gives 0 rows affected, which is
                    ' reported as concurrencyError with ReOpenRequired set so the caller knows to
                    ' reload.
                    If rowsaffected = 0 Then
                        ReOpenRequired = True
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.concurrencyError)
                    End If
                    If mbIsNew Then
                        ' For an insert, the identity comes from the ReturnId output parameter,
                        ' which the batch fills from SCOPE_IDENTITY.
                        mDataRow(FieldNames.LocationColumnId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    ' The literal test is always true, so the new timestamp from the output
                    ' parameter is always written into the row. Without it, the next update would
                    ' send the old bytes and hit zero rows.
                    If "ConcurTimeStamp".Length > 0 Then
                        Me.mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If


                    ' The audit runs before AcceptChanges, while mDataRow still holds both its
                    ' original and its current values.
                    Me.SaveRecordAudit(soloaction)

                    ' Marks the row unchanged, so a repeated save with no further edits takes the
                    ' no-changes early return above.
                    Me.mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(soloaction, Me.ID)
                    End If

                    ' OldId becomes the saved key, so the next update's @WhereId and
                    ' IsTimeStampCurrent target this record. Example: an insert returning 41
                    ' leaves ID 41, OldId 41 and mbIsNew False.
                    Me.OldId = Me.ID
                    Me.mbIsNew = False
                    returnValue.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception from building or running the statement becomes a failed result
                    ' with this title. mbIsNew and OldId keep their pre-save values, so the object
                    ' can be saved again.
                    returnValue = New Torvovia.Core.MethodResult("Error Saving Location Column", ex)
                End Try

                Return returnValue


        End Select
    End Function

    ''' <summary>
    ''' Applies a checklist against this table by key. Checked ids with no matching record get a new
    ''' record; unchecked ids with a matching record are deleted. Remote clients delegate the whole
    ''' operation to DalvaVanProvider.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object,
    unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        'Default code for processing a "checklist recordset". e.g. Branch BL Value List
        'Code all overrides to provide custom functionality.

        Dim i As Integer = 0

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Silverlight
                'DataProvider operations are intercepted by the IDataProvider interface implementation.
                Dim rm As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rm.ErrorMessage) Then
                    rm.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success    'Exit if using DataProvider.
                Else
                    rm.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.nonSpecificError
                End If
                Return rm


            Case Else
                Dim parentIdAsInteger As Integer = CType(parentId, Integer)
                ' One filter object is reused for every id. ClearFilterParameters runs before each
                ' Id is set, so only the current id is ever being tested.
                Dim filterArgs As New LocationColumn.FilterArguments

                With filterArgs
                    'Add records for new items in the Check List
                    Dim checkedValue As Integer
                    ' Each missing checked id triggers AddNew and SaveRecord(False), which reuse
                    ' this object's own row. The first failed save returns at once, and records
                    ' already inserted by earlier iterations are kept.
                    For i = 0 To checkedValues.Length - 1
                        'we could use the switch statement here to determine the data type of the checkedValues property
                        'putting it to an integer for now
                        checkedValue = CType(checkedValues(i), Integer)

                        .ClearFilterParameters()
                        .Id("=") = checkedValue

                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim rm As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                            If rm.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return rm
                            End If
                        End If
                    Next

                    'Remove those that have been unchecked
                    For i = 0 To unCheckedValues.Length - 1
                        ' CType to Integer throws for values that cannot convert, and in the first
                        ' loop that would end the method after earlier inserts.
                        checkedValue = CType(unCheckedValues(i), Integer)

                        .ClearFilterParameters()
                        .Id("=") = checkedValue

                        If RecordExists(filterArgs) Then


                            ' EnforceDelete is set before the delete and is not reset, so it stays
                            ' True on this object for any later DeleteRecord call.
                            EnforceDelete = True
                            Dim rm As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If rm.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return rm
                            End If
                        End If
                    Next
                End With

                ' Reached only when every insert and delete succeeded. Two empty arrays reach it
                ' without running any SQL.
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)


        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            ' Only the base value; SaveRecord relies on it to skip unchanged records.
            Return MyBase.HasChanges()
        End Get

    End Property

    ''' <summary>
    ''' The statement type comes from mbIsNew while the parameter directions come from bIsInsert.
    ''' SaveRecord passes mbIsNew for both, and any other caller must keep the two in agreement or
    ''' the timestamp parameter direction will not fit the SQL.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' The INSERT writes only the code and DeletedDate. The second statement in the same batch
    ''' reads SCOPE_IDENTITY and the new row's ConcurTimeStamp into output parameters.
    ''' SCOPE_IDENTITY limits the key to the insert in this batch's scope.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSql As New System.Text.StringBuilder

        sSql.Append("INSERT INTO [dbo].[LocationColumn](")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", DeletedDate")
        sSql.Append(") VALUES(")
        ' The parameter name is literal text here, but it is added in
        ' SaveRecordDbCommandCreateAddParameters under DISPLAY_FIELDNAME. Both must stay
        ' "LocationColumnCode".
        sSql.Append(" @LocationColumnCode")
        sSql.Append(", @DeletedDate")
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp" &
                    " FROM [dbo].[LocationColumn]" &
                    " WHERE LocationColumnId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSql.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause matches on key and
    ''' timestamp for optimistic concurrency. The trailing SELECT returns the key and the row's new
    ''' timestamp through the same output parameters the insert uses.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        'Save and update the record.
        Dim myDbCommand As System.Data.Common.DbCommand
        Dim sSql As New System.Text.StringBuilder

        sSql.Append("UPDATE [dbo].[LocationColumn] SET ")
        sSql.Append(Me.SaveRecordUpdateSQLGet)
        sSql.Append(" WHERE LocationColumnId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        'Build the Select properties to be picked up
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LocationColumn] WHERE LocationColumnId=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        ' @WhereId is taken from OldId, not ID, so the update targets the row as it was opened or
        ' last saved, even if the ID cell has since been changed.
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, Me.OldId)

        'Add Concurrency Control to Update SQL so that record may not be changed if the ConcurTimeStamp values do not match

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Adds the code, DeletedDate, timestamp and ReturnId parameters shared by insert and update.
    ''' The cast to SqlCommand requires a SqlClient command; a command from another provider would
    ''' throw InvalidCastException here.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand,
    ByVal bIsInsert As Boolean)

        'Add parameters to mydbCommand object
        'Get Data on property DataType
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.Int32, Me.LocationColumnCode)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, System.Data.DbType.DateTime, Me.DeletedDate)

        'Add Parameters to the command object
        Dim param As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp",
                                System.Data.SqlDbType.Binary, 14)


        ' On insert the timestamp is output only. On update it is InputOutput: it carries the
        ' current bytes for the WHERE match and comes back holding the new version.
        If bIsInsert Then
            param.Direction = System.Data.ParameterDirection.Output
        Else
            param.Direction = System.Data.ParameterDirection.InputOutput
            param.Value = Me.ConcurTimeStamp
        End If

        ' Added for both statement types. The insert fills it from SCOPE_IDENTITY and the update
        ' fills it with @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4) ''This will return the newly inserted ID value.

    End Sub

    ''' <summary>
    ''' The only field rule is a non-zero code. A new record left at the column default of 0 returns
    ''' one error against LocationColumnCode, which SaveRecord reports without touching the
    ''' database.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim result As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        'Override this function to implement custom validation rules for saving the current record
        '----------------------------------------------------------------------------------------

        If LocationColumnCode = 0 Then
            result.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.LocationColumnCode, "Code must be specified."))
        End If

        Return result
    End Function

    ''' <summary>
    ''' Counts other rows that already use this code. For a new record ID is 0, so every row with
    ''' that code counts. For record 5 with code 12, only rows with code 12 and a key other than 5
    ''' count. Any count above 0 adds a uniqueness error.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        'Validate LocationColumnCode Unique constraint
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .LocationColumnCode("=") = LocationColumnCode
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.LocationColumnCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' The timestamp check runs on every local save. Its result is added to the same error
        ' list, so a stale record fails validation before the UPDATE would be tried.
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is never empty, so this early return never fires and the database comparison
        ' below always runs.
        If Not "ConcurTimeStamp".Length > 0 Then Return True

        ' Filters on OldId together with the timestamp this object holds. Whether a new record
        ' with OldId 0 passes is decided by the base IsTimeStampCurrent overload.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function


    ''' <summary>
    ''' Deletes one record by key. Remote clients delegate to DalvaVanProvider, passing
    ''' EnforceDelete. Locally the record is opened, then checked with DeleteRecordOK, then its
    ''' children are deleted, then the delete command runs, followed by audit and an optional
    ''' broadcast. Any step that fails returns its own result and stops the later steps.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        'Returns true if record was deleted successfully
        '----------------------------------------------

        If value.Equals(0) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ValidationError, "Unable to delete " & ClassNameAsWords & " record where LocationColumnId has not been specified.")
        End If


        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Silverlight
                'DataProvider operations are intercepted by the IDataProvider interface implementation.
                Dim returnWCFValue As Torvovia.Core.MethodResult = New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, returnWCFValue.ErrorMessage) Then
                    If broadCastEvents Then
                        MyBase.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)       '22/02/2017: Moved from Class Level for efficiency.
                    End If
                    returnWCFValue.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    returnWCFValue.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.nonSpecificError
                End If
                Return returnWCFValue

            Case Else
                Dim deleteResult As Torvovia.Interfaces.IMethodResult
                Try
                    ' OpenRecord loads the target into this same object, replacing whatever record
                    ' it held, so later steps read DeletedDate from the record being deleted.
                    deleteResult = OpenRecord(value)

                    ' And binds tighter than AndAlso, so the server date is only fetched after a
                    ' successful open. A stored DeletedDate earlier than the server date with
                    ' EnforceDelete off returns Success without running the delete command.
                    If deleteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    End If

                    If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult
                    End If

                    'Check for pre-delete validations based on DeleteRecord business rules.
                    'Such rules may be coded into DeleteRecordOk() in order to be commonly available to other processes.
                    deleteResult = DeleteRecordOK(value, True)      'Note: passing true (ignoreWarnings) to first pass.
                    If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult
                    End If

                    'Delete Children of this object, for example Account -> [AccountGroupMember]
                    deleteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings) 'Delete Children via object allowing ignore objects such as For Detail Data for Payment object, for example.
                    If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return deleteResult
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' The delete statement comes from the base CreateDeleteDbCommand for the Id
                    ' filter. The command is disposed when the block ends, whether or not it
                    ' throws.
                    Using dbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    End Using

                    ' RecordIsDeleted is set only after the command ran without throwing. Its
                    ' rows-affected count is not checked.
                    Me.RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        MyBase.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)       '22/02/2017: Moved from Class Level for efficiency.
                    End If
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)


                Catch ex As Exception
                    'Check for a foreign key error and return a predefined message
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException Then
                        ' A SqlException with this Number gets the message built by
                        ' CreateForeignKeyConstraintErrorMessage. Every other exception is
                        ' reported with the fixed prefix below.
                        If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New Torvovia.Core.MethodResult("Error Deleting 'Location Column' Record: " & ex.Message, ex)
                End Try


        End Select
    End Function

    ''' <summary>
    ''' Remote clients get the provider's verdict, along with any error and warning text. Locally,
    ''' ignoreWarnings returns Success immediately. Otherwise Success is returned only when neither
    ''' ErrorMessage nor WarningMessage holds text; if either does, the Failure result created above
    ''' is returned.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        'This function is called from DeleteRecord() to test whether or not it is ok to delete the current record.()
        'It should return true if deletion is allowed; otherwise, false.

        Dim rmResult As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Silverlight
                'DataProvider operations are intercepted by the IDataProvider interface implementation.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rmResult.ErrorMessage, rmResult.WarningMessage, ignoreWarnings) Then
                    rmResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    rmResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure
                End If
                Return rmResult


            Case Else
                Dim strObjectName As String = ClassNameAsWords
                'Check for input errors
                If Len(rmResult.ErrorMessage) > 0 Then
                ElseIf ignoreWarnings Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

                ElseIf Len(rmResult.WarningMessage) > 0 Then
                Else

                    rmResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                End If

                Return rmResult


        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' The worker instance for the base bulk delete is built from mSysArgs only, so it does not
        ' carry this object's mDbTransaction.
        Return DeleteRecordsByIds(New LocationColumn(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        'Deletes all records in the database
        '-----------------------------------
        Dim filterArgs As New LocationColumn.FilterArguments
        ' The new filter carries only the default DeletedDate parameter added by its constructor.
        ' What counts as "all" records therefore depends on how the base applies that default.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are deleted here, so this always returns Success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        'Not Parameritized

        Try
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Location Column", ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a fresh filter. When EnforceDelete is set, its parameters are cleared, which also
    ''' removes the default DeletedDate parameter added by the constructor.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As LocationColumn.FilterArguments
        Dim filterArgs As New LocationColumn.FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Undeletes by opening a separate instance on the same transaction, writing EmptyDateValue to
    ''' DeletedDate and saving. Failures of either step are raised as ApplicationException with the
    ''' result's message rather than returned.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length > 0 Then
            Dim obj As New LocationColumn(mSysArgs, mDbTransaction)
            Dim re As Torvovia.Interfaces.IMethodResult = obj.OpenRecord(value)
            If re.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then    'Theoretically this wont fail but trap anyway
                Throw New System.ApplicationException(re.ErrorMessage)
            End If

            ' Captured before DeletedDate is cleared and moved one minute earlier. Example: a
            ' record deleted at 10:30 passes 10:29 to ReActivateChildRecords.
            Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
            ' The DeletedDate setter turns RecordIsDeleted off when it receives EmptyDateValue.
            obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            re = obj.SaveRecord
            If re.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then    'Theoretically this wont fail but trap anyway
                Throw New System.ApplicationException(re.ErrorMessage)
            End If

            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' No child records to reactivate for this table.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

    ''' <summary>
    ''' The result is an in-memory array wrapped as IQueryable. LINQ operators applied afterwards
    ''' run over the loaded objects, not as SQL.
    ''' </summary>
    Public Function LocationColumns() As System.Linq.IQueryable(Of LocationColumn)
        Return LocationColumns(New LocationColumn.FilterArguments)
    End Function
    Private Function LocationColumns(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of LocationColumn)
        Dim result As New List(Of LocationColumn)

        ' All five columns are selected so OpenRecordByDataRow gets complete rows. Each row
        ' becomes its own LocationColumn on the same arguments and transaction.
        Dim sql_Select As String = "SELECT  LocationColumnId, LocationColumnCode, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
                                     " FROM [dbo].[LocationColumn]"
        ' An empty ORDER BY leaves row order to the database.
        Dim sql_OrderBy As String = String.Empty
        Dim dt As DataTable
        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql_Select, sql_OrderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dr As DataRow In dt.Rows
            Dim obj As New LocationColumn(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            result.Add(obj)
        Next
        Return result.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        ' The new filter brings the default DeletedDate parameter from its constructor.
        Return ListAsDataTable(New LocationColumn.FilterArguments)
    End Function


    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Silverlight
                'DataProvider operations are intercepted by the IDataProvider interface implementation.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)


            Case Else
                Dim sSql As String
                Dim sOrderBy As String
                Dim sGroupBy As String
                ' Only an empty OptionalStringArgument is supported. Any other value throws
                ' SystemException before any SQL is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSql = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                'locate matching records.
                Dim sWhere As String
                ' ''NOTE - All object specific filterargs must be processed here before calling CreateWhereFromArrayList to complete the WHERE clause:

                sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                'Build a Dataset for the 'Field to be searched.
                Dim dtResults As DataTable
                ' The query pieces (select, WHERE, ORDER BY and an empty GROUP BY) are passed
                ' separately and assembled by CreateCommand. The command is disposed after the
                ' table is filled.
                Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere, sOrderBy, sGroupBy)
                    dtResults = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
                Return dtResults


        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        ' Uses a fresh filter, so the default DeletedDate parameter applies.
        Return FetchListForComboControl(New LocationColumn.FilterArguments)
    End Function

    ''' <summary>
    ''' Builds an ID/Code pair list ordered by code ascending for combo boxes. The actual fetch is
    ''' left to the base overload, which receives the select, WHERE, ORDER BY and GROUP BY text.
    ''' There is no remote-client branch in this method.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        '-----------------------------------------------------
        Dim sSql As String
        Dim sSqlGroupBy, sSqlOrderBy As String
        Dim sOptionalArgument As String = filterArgs.OptionalStringArgument
        Select Case sOptionalArgument
            Case ""
                sSqlGroupBy = ""
                ' Both clauses start empty; the order-by is set a few lines later and the group-by
                ' stays empty.
                sSqlOrderBy = ""

                sSql = "SELECT  [dbo].[LocationColumn].LocationColumnId As [ID], [dbo].[LocationColumn].LocationColumnCode AS [Code]" &
                " FROM [dbo].[LocationColumn]"

                sSqlOrderBy = " ORDER BY [dbo].[LocationColumn].LocationColumnCode ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'Adds effective date selection criteria for current selection
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)


        Return FetchListForComboControl(filterArgs, sSql, sWhere, sSqlOrderBy, sSqlGroupBy)
    End Function

    ''' <summary>
    ''' Checks the given grid row for a duplicate code within the DataTable, using
    ''' GetMappedFieldNames to translate the column name first. The header comment warns this also
    ''' runs on every grid row change, so its cost matters.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        'This List provides a values to be tested for uniqueness in the BaseBusinessClassCollection.IsRecordUnique(....) 
        'function for values specified in Code fields. If the application allows the population of Combo Boxes via
        'Data Grid columns then developers should modify this function to test for uniquness on the field values
        'applied to the Combo Control.
        'Be Aware: This function is also called when a grid attached to this object is modified in any way including row changes. In most
        'circumstances it is best to return true with no processing which greatly optimises performance. If code needs to run then
        'check to ensure that RowChangedEventArgs.RowChangeActions values allow processing. See BaseBusinessClassCollection for details.

        'code the following line to provide uniquness for one or more Code field values
        Dim returnFields As String() = {FieldNames.LocationColumnCode}
        returnFields = GetMappedFieldNames(returnFields)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, returnFields)

    End Function

    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        ' An empty order-by string is passed on, leaving row order to the database.
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        'USE THIS FUNCTION WHEN SPECIFIC FIELDS NEED TO BE REQUESTED - NOT THE ENTIRE RECORD OBJECT
        If filterArgs Is Nothing Then
            ' A Nothing filter is replaced by a fresh one, so the default DeletedDate parameter
            ' still applies.
            filterArgs = New LocationColumn.FilterArguments()
        End If

        Dim sSql As String
        Dim sSqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The aliases become the column headings of the returned data. The trailing space
                ' lets the WHERE text follow directly.
                sSql = "SELECT [dbo].[LocationColumn].LocationColumnId AS [ID], [dbo].[LocationColumn].LocationColumnCode AS [Code], [dbo].[LocationColumn].DeletedDate AS [Deleted Date], [dbo].[LocationColumn].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[LocationColumn] "
                sSqlGroupBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'locate matching records.
        Dim sWhere As String
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The base FetchList assembles and runs the query and decides the shape of the returned
        ' Object.
        Return Me.FetchList(filterArgs, sSql, sWhere, orderBySql, sSqlGroupBy)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        'This is a Dummy function designed to be overridden by developer to provide
        'fetchName clauses for each business object that handles custom fetchName.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Silverlight
                'DataProvider operations are intercepted by the IDataProvider interface implementation.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)


            Case Else
                ' No fetch names are handled locally, so every local call throws SystemException
                ' naming the fetch name and this type.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select

        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        'Function for processing generic steps via parameterized web service.
        'Code in this function must transfer data to the non generic steps after activating ReOpenDbconnection
        'so as to preserve the original transaction.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Silverlight
                'DataProvider operations are intercepted by the IDataProvider interface implementation.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)


            Case Else
                ' No method names are handled locally. Every local call writes a message into
                ' errmsg and returns False.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False

                End Select

        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        'Code in this function must either transfer data dataset to the non generic steps or save back data as modified by the 
        'non generic steps in the dataset.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.Silverlight
                'DataProvider operations are intercepted by the IDataProvider interface implementation.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)


            Case Else
                ' As with the string overload, every local call reports the fetch name as
                ' unsupported through errMsg and returns False.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False

                End Select

        End Select
    End Function

    Public Function ListAsLocationColumns() As System.Collections.Generic.List(Of LocationColumn)
        ' Passes Nothing rather than a new FilterArguments, so unlike LocationColumns no default
        ' DeletedDate parameter is supplied; how CreateCommand treats a Nothing filter decides
        ' which rows come back.
        Return ListAsLocationColumns(Nothing)
    End Function
    Private Function ListAsLocationColumns(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of LocationColumn)

        Dim result As New List(Of LocationColumn)

        Dim sql_Select As String = "SELECT  LocationColumnId, LocationColumnCode, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
                                     " FROM [dbo].[LocationColumn]"
        Dim sql_OrderBy As String = String.Empty
        Dim dt As DataTable
        ' Same select and empty order-by as LocationColumns. The difference is the return type: a
        ' mutable List instead of a queryable array.
        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql_Select, sql_OrderBy)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dr As DataRow In dt.Rows
            Dim obj As New LocationColumn(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            result.Add(obj)
        Next
        Return result
    End Function


    'Linq by DeletedDate
    Public Function LocationColumnsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of LocationColumn)
        ' The DeletedDate ">=" value is added to a filter that already holds the constructor's
        ' default DeletedDate parameter. How the two combine is decided by the base SetFilter.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return LocationColumns(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        ' Same DeletedDate ">=" filter, handed to ListAsDataTable, so remote clients pass it on to
        ' the provider.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsLocationColumnsByDeletedDate(ByVal value As Date) As System.Collections.Generic.List(Of LocationColumn)
        ' Same filter as above; because a filter is passed, this does not take the Nothing-filter
        ' path of the parameterless ListAsLocationColumns.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsLocationColumns(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        ' Same filter, giving the ID/Code combo list ordered by code.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        ' Same filter, passed to the base RecordCount.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#Region " Public Constructors "

    ''' <summary>
    ''' Each constructor only forwards to the base. NewCommon below is where this class sets its own
    ''' defaults.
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

#End Region

#Region " Properties "


    ''' <summary>
    ''' After the base setup, sets the readable class name used in messages and turns on DeletedDate
    ''' handling in the base class.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String

        ' Lists the same five columns, in the same order, as FieldNames.OpenRecordSelect and
        ' FieldNames.ToArray.
        Return "SELECT  LocationColumnId, LocationColumnCode, " &
               "DeletedDate, CreatedDateTime, ConcurTimeStamp" &
               " FROM [dbo].[LocationColumn]"
    End Function

    ''' <summary>
    ''' The getter converts mDataRow into a dictionary. The setter creates a row when none exists,
    ''' copies the dictionary in, and then derives OldId, mbIsNew and RecordIsDeleted from the
    ''' copied values. Example: key 5 with DeletedDate EmptyDateValue gives OldId 5, not new and not
    ''' deleted.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            ' A copied key of 0 marks the object as new, so the next SaveRecord inserts rather
            ' than updates.
            mbIsNew = (CInt(mDataRow(FieldNames.LocationColumnId)) = 0)
            RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        Dim column As DataColumn
        ' The column defaults set here are what a new row reads before anything is assigned: key
        ' 0, code 0, DeletedDate EmptyDateValue. CreatedDateTime and ConcurTimeStamp have no
        ' usable default and read back as the default Date and Nothing.
        mDataTable = New DataTable()
        With mDataTable
            column = New DataColumn(FieldNames.LocationColumnId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(FieldNames.LocationColumnCode, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(column)
            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

        End With
    End Sub
#End Region

    ''' <summary>
    ''' Adds a LocationRow key condition to the DeletedDate filter. The LocationRow table only
    ''' appears in the joined query of FetchListForComboControlByLocationRoomId, so the filter must
    ''' go through that method rather than the plain combo query.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDatebyLocationRowId(ByVal value As Date, ByVal locationRowId As Integer) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        filterArgs.AddParameter("[dbo].[LocationRow]", "locationRowId", System.Data.DbType.Int32, locationRowId, "=")
        Return FetchListForComboControlByLocationRoomId(filterArgs)

    End Function

    Public Function FetchListForComboControlByLocationRoomId(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        Dim sSql As String
        Dim sSqlGroupBy, sSqlOrderBy As String
        Dim sOptionalArgument As String = filterArgs.OptionalStringArgument
        Select Case sOptionalArgument
            Case ""
                ' Joins LocationRow through LocationRowToLocationColumn to LocationColumn, so only
                ' columns linked to the filtered row appear. The GROUP BY collapses repeats: a
                ' column linked twice to row 8 is listed once.
                sSql = "SELECT        LocationColumn.LocationColumnId, LocationColumn.LocationColumnCode
                               FROM          LocationRow INNER JOIN
                                             LocationRowToLocationColumn ON LocationRow.LocationRowId = LocationRowToLocationColumn.LocationRowId INNER JOIN
                                             LocationColumn ON LocationRowToLocationColumn.LocationColumnId = LocationColumn.LocationColumnId"


                sSqlOrderBy = " ORDER BY [dbo].[LocationColumn].LocationColumnCode ASC"

                ' The GROUP BY lists both selected columns, as SQL requires for ungrouped select
                ' items.
                sSqlGroupBy = " GROUP BY LocationColumn.LocationColumnId, LocationColumn.LocationColumnCode"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        'Adds effective date selection criteria for current selection
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sSql, sWhere, sSqlOrderBy, sSqlGroupBy)
    End Function

#Region " Public Class FilterArguments "

    ''' <summary>
    ''' Holds typed filter conditions for this table. Each property writes through SetFilter keyed
    ''' by table and column, and each getter reads back the stored value with a default when none is
    ''' set.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        'Note: Make sure that class name specified in new DefaultRecordFilter Part is FilterArguments
        'If there is a class inheiritance heirarchy then don't forget to check if the DateFilter setting is also inherited.
        Public Sub New()
            ' Every new filter starts with the default DeletedDate parameter. Methods that call
            ' ClearFilterParameters before adding their own conditions may remove it.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

            'Object specific additional FilterArguments here.
        End Sub

        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The operator argument is not used when reading; the stored value is returned, or
                ' 0 when no Id filter is set.
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LocationColumnId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.LocationColumnId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property LocationColumnCode(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads and writes under DISPLAY_FIELDNAME, which is the same string as
                ' FieldNames.LocationColumnCode.
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns the default Date when no DeletedDate filter is set.
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from/to range on DeletedDate through the base SetDateRange, as an alternative
            ' to a single-operator condition.
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub


        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns the default Date when no CreatedDateTime filter is set.
                Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub [CreatedDateTimeRangeSet](ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from/to range on CreatedDateTime through the base SetDateRange.
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' IsTimeStampCurrent sets this with "=" to test whether the stored row still holds
                ' the given bytes.
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region "DataRow Column name constants"
    ''' <summary>
    ''' Column names shared by mDataRow, the SQL text and the filters. Id and LocationColumnId are
    ''' the same string, so either one addresses the key column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "LocationColumnId"
        Public Const LocationColumnId As String = "LocationColumnId"
        Public Const LocationColumnCode As String = DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  LocationColumnId, LocationColumnCode, " &
               "DeletedDate, CreatedDateTime, ConcurTimeStamp" &
               " FROM [dbo].[LocationColumn]"

        ''' <summary>
        ''' Key first, then code, DeletedDate, CreatedDateTime and ConcurTimeStamp. This order is
        ''' used by InitDataRow and GetFieldNames.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FieldNames.LocationColumnId, FieldNames.LocationColumnCode, FieldNames.DeletedDate,
                     FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class

#End Region

End Class
