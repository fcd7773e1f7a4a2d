' Maps one row of the PrintingAreaDisplayMode table to an editable object, with typed access to
' its six columns, validation, insert and update with timestamp-based concurrency, delete checks
' against PrintingStationArea, reactivation that cascades to PrintingStationArea rows, and several
' list and combo query shapes. AddNew, OpenRecord or the RecordData setter fill mDataRow. The
' property setters then change it, and SaveRecord validates it and writes it back through
' SaveRecordDbCommandCreate and SaveRecordDbCommandCreateAddParameters. OldId holds the key the
' row was loaded or last saved with, and both the update WHERE clause and IsTimeStampCurrent use
' it, so it must be set before an update. The nested FilterArguments and FieldNames classes supply
' filter setters and column names to every query.
Option Explicit On

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.BusinessObjects.PrintingStationArea
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' This is the data object for one PrintingAreaDisplayMode row, and all field state lives in
''' mDataRow. Thin and web-service clients route each operation through DalvaVanProvider; other
''' clients run SQL directly. DeletedDate equal to EmptyDateValue marks an active record.
''' </summary>
<DataContract()>
Public Class PrintingAreaDisplayMode
    Inherits BaseBusinessClass

    ''' <summary>
    ''' The same constant is the description column name, the DisplayMember, the ORDER BY of
    ''' LIST_SQL_ORDER_BY and a SQL parameter name, so renaming it changes all of these together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PrintingAreaDisplayModeDescription"
    Public Const ClassNameToText As String = "Printing Area Display Mode"
    Public Const TABLE_NAME As String = "[dbo].[PrintingAreaDisplayMode]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase under the "ConcurTimeStamp" key when IsTimeStampCurrent
    ''' reports that the stored timestamp no longer matches.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Column aliases containing spaces become grid headers in ListAsDataTable. Only the key, code
    ''' and description are selected, so DeletedDate and the timestamp are not in that table.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PrintingAreaDisplayModeId, PrintingAreaDisplayModeCode As [Printing Area Display Mode Code], PrintingAreaDisplayModeDescription As [Printing Area Display Mode Description] FROM [dbo].[PrintingAreaDisplayMode]"
    ''' <summary>
    ''' Built from the constant at compile time, so the text is " ORDER BY
    ''' PrintingAreaDisplayModeDescription" with a leading space ready to append.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY " & DISPLAY_FIELDNAME

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a reflected property into the column used in filter expressions. ID becomes
    ''' PrintingAreaDisplayModeId and the others keep their own names. Any property not listed, such
    ''' as PrintingStationAreas, throws NotSupportedException, so a new persisted property needs its
    ''' own case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Dim sFieldName As String
        Select Case m.Name
            Case "ID"
                sFieldName = "PrintingAreaDisplayModeId"
            Case "PrintingAreaDisplayModeCode"
                sFieldName = "PrintingAreaDisplayModeCode"
            Case DISPLAY_FIELDNAME
                sFieldName = DISPLAY_FIELDNAME
            Case "DeletedDate"
                sFieldName = "DeletedDate"
            Case "CreatedDateTime"
                sFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                sFieldName = "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")
        End Select
        Return sFieldName
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription, which is only the code, so a record with code "CARD" prints as
    ''' "CARD" and not as its description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the text from the code alone. With code "CARD" the builder holds just "CARD" when it
    ''' returns.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sDes As New StringBuilder
            If sDes.Length > 0 Then
                sDes.Append(", ")
            End If
            sDes.Append(PrintingAreaDisplayModeCode)
            Return sDes.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "PrintingAreaDisplayModeCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PrintingAreaDisplayModeId"
        End Get
    End Property


    ''' <summary>
    ''' The key column is given as the value member and the description column as the display
    ''' member.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PrintingAreaDisplayModeId"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads as 0, and the setter stores DBNull for Nothing, so callers comparing ID
    ''' with 0 treat both a cleared key and a new row's default key as unsaved.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow.Item("PrintingAreaDisplayModeId")) Then
                Return 0
            Else
                Return mDataRow.Item("PrintingAreaDisplayModeId")
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("PrintingAreaDisplayModeId") = DBNull.Value
            Else
                mDataRow.Item("PrintingAreaDisplayModeId") = value
            End If
        End Set
    End Property

    <ComponentModel.DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, "PrintingAreaDisplayModeCode")>
    <StringLength(20)>
    <Required(ErrorMessage:="Code is required")>
    Public Property PrintingAreaDisplayModeCode() As String
        Get
            Return mDataRow.Item("PrintingAreaDisplayModeCode")
        End Get
        Set(value As String)
            ' Trim turns Nothing into "" and strips surrounding spaces, so "  AB " is stored as
            ' "AB" and a value of only spaces becomes "", which ValidateRecord then rejects.
            ' ValidateRecord checks only for empty, not the length given in StringLength.
            mDataRow.Item("PrintingAreaDisplayModeCode") = Trim(value)
        End Set
    End Property

    <ComponentModel.DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, "PrintingAreaDisplayModeDescription")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property PrintingAreaDisplayModeDescription() As String
        Get
            Return mDataRow.Item(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            ' Same trimming as the code setter. Whitespace-only descriptions end up empty and fail
            ' ValidateRecord.
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <ComponentModel.DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatstring:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(value As Date)
            ' An unset Date (Nothing) is turned into EmptyDateValue, so the column never holds
            ' Date.MinValue. RecordIsDeleted is then derived from the stored value: EmptyDateValue
            ' means active, and any other date means deleted.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            If value = Constants.EmptyDateValue Then
                RecordIsDeleted = False
            Else
                RecordIsDeleted = True
            End If
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property

    <ComponentModel.DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' Returns Nothing when the column is DBNull, which is the case for rows built by
            ' mDataTableInit until AddNew sets it. The column is not among the INSERT or UPDATE
            ' parameters, so the value AddNew puts here is not written.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow.Item("CreatedDateTime")
            End If
        End Get
    End Property

    <ComponentModel.DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Holds the value read back after the last save or open. On update it is sent in the
            ' WHERE clause and replaced with the new value the database returns.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow.Item("ConcurTimeStamp")
            End If
        End Get
        Set(value As Byte())
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Each read runs a new query through a PrintingStationArea that shares this object's
    ''' transaction. The current local time is passed as the date argument.
    ''' </summary>
    Public ReadOnly Property PrintingStationAreas As List(Of PrintingStationArea)
        Get
            Dim datPrintingStationArea As New PrintingStationArea(mSysArgs, mDbTransaction)
            Return datPrintingStationArea.ListAsPrintingStationAreasByPrintingAreaDisplayModeId(ID, Date.Now)
        End Get
    End Property

    Public Overloads Overrides Sub AddNew()
        ' Replaces mDataRow with a fresh row, so no earlier values carry over. The key takes the
        ' column default 0, and DeletedDate is set to EmptyDateValue so the row and
        ' RecordIsDeleted agree that the record is active.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item("CreatedDateTime") = Date.Now
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Keeps every field value but zeroes the key and marks the object new, so the next save
        ' inserts a copy. The code must be changed first. For example, cloning Id 5 with code "A"
        ' leaves Id 0, and the uniqueness check (code = "A" and Id <> 0) finds row 5 and reports a
        ' duplicate.
        mbIsNew = True
        OldId = 0
        mDataRow.Item("PrintingAreaDisplayModeId") = 0

    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False at once. Nothing passes through, and CInt(Nothing) gives 0, so the
        ' query filters on Id = 0. A non-numeric value throws from CInt.
        If IsDBNull(value) Then
            Return False
        End If
        Dim args As New FilterArguments()
        With args
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(args)
    End Function
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance on the same transaction only supplies an empty row with this
        ' class's schema, which the base call fills from dataRow using the FieldNames columns.
        Dim dt As New PrintingAreaDisplayMode(mSysArgs, mDbTransaction)
        MyBase.InitDataRow(dataRow, dt.mDataTable.NewRow(), FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function


    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim args As FilterArguments
        ' A key of 0 is rejected before any query. CInt(Nothing) is also 0, so Nothing gets the
        ' same Invalid result, while a non-numeric string throws.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")
        End If
        args = New FilterArguments()
        With args
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Exact match on the code. The result is whatever OpenRecordByFilterArguments returns for that
    ''' filter, including when no row matches.
    ''' </summary>
    Public Function OpenRecordByPrintingAreaDisplayModeCode(printingAreaDisplayModeCode As String) As IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .PrintingAreaDisplayModeCode("=") = printingAreaDisplayModeCode
            Return OpenRecordByFilterArguments(args)
        End With
    End Function

    Public Function RecordExistsForPrintingAreaDisplayModeCode(printingAreaDisplayModeCode As String) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .PrintingAreaDisplayModeCode("=") = printingAreaDisplayModeCode
            Return RecordExists(args)
        End With
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Thin and web-service clients hand the whole save to DalvaVanProvider, with no local
    ''' validation or HasChanges check. Locally the order is: validate fields, check uniqueness and
    ''' concurrency against the database, skip the write if nothing changed, then write. Nothing
    ''' reaches the table while any error is listed.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim res As IMethodResult
        Dim method As IObjectEvents.zalbeRexAction
        Dim errors As List(Of IValidateRecordResult)

        res = New MethodResult
        ' The action is chosen before routing because both paths pass it to Broadcast, and the
        ' local path also passes it to SaveRecordAudit.
        If mbIsNew Then
            method = IObjectEvents.zalbeRexAction.Insert
        Else
            method = IObjectEvents.zalbeRexAction.Update
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.thinClient, ISystemArguments.ClientTypeIndex.webServiceClient
                res = New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, res.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(method, ID)
                    End If
                    res.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    res.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return res
            Case Else
                ' Cleared first so that only a zero-row update in this call leaves it set.
                ReOpenRequired = False

                errors = ValidateRecord()
                ' Field checks and database checks both run before the count test, so the caller
                ' receives every error in one result and nothing is written while any is present.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If
                ' When nothing has changed, the call returns success without a query, an audit
                ' entry or a Broadcast.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If
                Try

                    Dim myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero rows affected means the UPDATE's WHERE (key = OldId and timestamp = the
                    ' held value) matched nothing, because the row changed or vanished after
                    ' validation. ReOpenRequired tells the caller to reload before trying again.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.RecordModified)
                    End If
                    If mbIsNew Then
                        ' ReturnId is filled by SCOPE_IDENTITY in the insert batch, so the new key
                        ' is stored in the row before the audit and Broadcast use ID.
                        mDataRow.Item("PrintingAreaDisplayModeId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    If "ConcurTimeStamp".Length > 0 Then
                        ' Stores the timestamp the batch read back after the write, so the next
                        ' update's WHERE clause matches this row.
                        mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If
                    SaveRecordAudit(method)
                    ' Marks the row's current values as its original values once the write and
                    ' audit are done.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(method, ID)
                    End If
                    ' OldId now follows the saved key, so later updates and timestamp checks
                    ' target this row. For a new record, OldId goes from 0 to the generated key,
                    ' and mbIsNew is cleared so the next save is an update.
                    OldId = ID
                    mbIsNew = False
                    res.Result = IMethodResult.MethodResultStatus.Successful
                Catch ex As Exception
                    ' On any exception, mbIsNew and OldId keep their earlier values, so a retry
                    ' repeats the same insert or update.
                    res = New MethodResult("Error Saving Printing Area Display Mode", ex)
                End Try
                Return res
        End Select

    End Function


    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim args As FilterArguments

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.thinClient, ISystemArguments.ClientTypeIndex.webServiceClient
                Dim res As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, res.ErrorMessage) = True Then
                    res.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    res.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return res
            Case Else
                Dim parentIdInt As Integer = CInt(parentId)
                Dim checkedId As Integer

                args = New FilterArguments()
                With args
                    For idx = 0 To checkedValues.Length - 1
                        checkedId = CInt(checkedValues(idx))
                        .ClearFilterParameters()
                        If Not RecordExists(args) Then
                            AddNew()
                            Dim res As IMethodResult = SaveRecord(False)
                            If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return res
                            End If

                        End If
                    Next
                End With
                Dim unCheckedId As Integer
                ' Each unchecked key that still has a record is deleted by Id. The first failure
                ' returns at once, and deletions already done in earlier passes stay done.
                For idx = 0 To unCheckedValues.Length - 1
                    unCheckedId = CInt(unCheckedValues(idx))
                    args.ClearFilterParameters()
                    args.Id("=") = unCheckedId
                    If RecordExists(args) Then
                        ' EnforceDelete is raised only around this call. DeleteRecord reads it to
                        ' bypass its already-deleted shortcut and passes it to DalvaVanProvider on
                        ' remote clients.
                        EnforceDelete = True
                        Dim res As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                        EnforceDelete = False
                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return res
                        End If
                    End If
                Next

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As Common.DbCommand
        ' The INSERT or UPDATE text follows mbIsNew, while parameter directions follow bIsInsert.
        ' SaveRecord passes mbIsNew for both, so they agree when called from there.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As Common.DbCommand
        Dim sb As New System.Text.StringBuilder
        ' Only code, description and DeletedDate are written. The key and timestamp come from the
        ' database and are read back in the same batch.
        sb.Append("INSERT INTO [dbo].[PrintingAreaDisplayMode](")
        sb.Append("PrintingAreaDisplayModeCode")
        sb.Append(", PrintingAreaDisplayModeDescription")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @PrintingAreaDisplayModeCode")
        sb.Append(", @PrintingAreaDisplayModeDescription")
        sb.Append(", @DeletedDate")
        ' The trailing SELECT reads SCOPE_IDENTITY and the new row's timestamp into the @ReturnId
        ' and @ConcurTimeStamp output parameters. SCOPE_IDENTITY limits this to the identity
        ' created in this scope.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PrintingAreaDisplayMode] WHERE PrintingAreaDisplayModeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function


    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As Common.DbCommand
        Dim sb As New System.Text.StringBuilder
        sb.Append("UPDATE [dbo].[PrintingAreaDisplayMode] SET ")
        ' The SET list comes from the base class's SaveRecordUpdateSQLGet.
        sb.Append(SaveRecordUpdateSQLGet)
        ' The held timestamp is part of the WHERE clause, so a concurrent write makes this update
        ' touch zero rows instead of overwriting it. The SELECT on the next line then returns the
        ' timestamp after the write.
        sb.Append(" WHERE PrintingAreaDisplayModeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PrintingAreaDisplayMode] WHERE PrintingAreaDisplayModeId=@WhereId")
        Dim myDbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' The row is located by OldId, not by the current ID, so changing the ID in mDataRow does
        ' not redirect the update to another row.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        ' Parameter names must match the placeholders in both statements. DISPLAY_FIELDNAME
        ' supplies the @PrintingAreaDisplayModeDescription name.
        myDb.AddInParameter(myDbCommand, "PrintingAreaDisplayModeCode", DbType.String, PrintingAreaDisplayModeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PrintingAreaDisplayModeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The cast to SqlCommand makes this code depend on the Database producing SqlClient
        ' commands; any other provider's command throws InvalidCastException here.
        With CType(myDbCommand, SqlClient.SqlCommand)
            ' The size is 14 bytes. On insert the parameter is output only. On update it is
            ' input-output: it carries the held timestamp into the WHERE clause and brings the new
            ' one back.
            Dim parmConcurTimeStamp = .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            If bIsInsert Then
                parmConcurTimeStamp.Direction = ParameterDirection.Output
            Else
                parmConcurTimeStamp.Direction = ParameterDirection.InputOutput
                parmConcurTimeStamp.Value = ConcurTimeStamp
            End If
        End With
        ' ReturnId is added on both paths, but SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only emptiness is checked here. Because the setters trim, a value of only spaces also fails.
    ''' Uniqueness and concurrency are checked separately in ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim lstErrors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(PrintingAreaDisplayModeCode) Then
            lstErrors.Add(New ValidateRecordResult("PrintingAreaDisplayModeCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(PrintingAreaDisplayModeDescription) Then
            lstErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return lstErrors
    End Function


    ''' <summary>
    ''' Counts other rows with the same code, excluding this record's current ID. For a new record
    ''' ID is 0, so any existing row with that code counts. Errors are appended to the caller's list
    ''' rather than returned.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim args As FilterArguments

        args = New FilterArguments
        With args
            .ClearFilterParameters()
            .PrintingAreaDisplayModeCode("=") = PrintingAreaDisplayModeCode
            .Id("<>") = ID
            If RecordCount(args) > 0 Then
                errors.Add(New ValidateRecordResult("PrintingAreaDisplayModeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With


        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Matches the row by OldId and the held timestamp, then lets the base overload decide whether
    ''' that row is still current. OldId is used rather than ID, so this agrees with the update's
    ''' WHERE clause.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim args As New FilterArguments()
            With args
                .ClearFilterParameters()
                .Id("=") = OldId
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(args)
        End If
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim res As IMethodResult

        ' Equals compares type as well as value, so only a boxed Integer 0 is caught here. A Long
        ' 0 or the string "0" passes on and reaches OpenRecord, and a Nothing value throws.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to delete " & ClassNameAsWords & " & record where PrintingAreaDisplayModeId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.thinClient, ISystemArguments.ClientTypeIndex.webServiceClient
                res = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, res.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    res.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    res.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return res
            Case Else
                Try
                    'Get Record to Delete
                    res = OpenRecord(value)
                    ' A record that opens and has a DeletedDate earlier than the server date
                    ' counts as already deleted, and success is returned without touching it.
                    ' EnforceDelete set to True skips this shortcut. If the open failed, its
                    ' result is returned on the next lines.
                    If res.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    Else
                        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return res
                        End If
                    End If

                    'check if allowed
                    res = DeleteRecordOK(value, True)
                    If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return res
                    End If

                    'Delete child objects before parent, incase its connected via referentail integrity.
                    res = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return res
                    End If

                    'delete record
                    Dim args As New FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id("=") = value
                        ' The delete command comes from the base class using only the Id filter.
                        ' The affected row count is not checked, so RecordIsDeleted, the audit and
                        ' the Broadcast follow even if no row matched.
                        Using myDbCommand = CreateDeleteDbCommand(args)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                        RecordIsDeleted = True
                        DeleteRecordAudit()

                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                    End With
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' Only a SqlException with this exact Number gets the foreign-key wording
                    ' from CoreApplication. Every other failure gets the generic text with
                    ' ex.Message appended.
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Printing Area Display Mode' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select

    End Function


    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts Invalid, so a populated error message returns it with that status.
        Dim ret As New MethodResult(IMethodResult.MethodResultStatus.Invalid)
        Dim sObj As String
        Dim count As Integer
        Dim printingStationArea As PrintingStationArea
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.thinClient, ISystemArguments.ClientTypeIndex.webServiceClient

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, ret.ErrorMessage, ret.WarningMessage, ignoreWarnings) Then
                    ret.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    ret.Result = IMethodResult.MethodResultStatus.Invalid
                End If
                Return ret
            Case Else
                sObj = ClassNameAsWords

                printingStationArea = New PrintingStationArea(mSysArgs, mDbTransaction)
                ' Counts PrintingStationArea rows that reference this key, with the current local
                ' time as the date argument. Those rows block the delete instead of being deleted
                ' with it.
                count = printingStationArea.RecordCountByPrintingAreaDisplayModeId(CInt(value), Date.Now)
                If count > 0 Then
                    With ret
                        ' For example, 3 references give "Printing Area Display Mode is currently
                        ' assigned to 3 ... record(s), cannot delete" followed by CR LF. The
                        ' middle part comes from PrintingStationArea's ClassNameAsWords.
                        .ErrorMessage = .ErrorMessage & sObj & " is currently assigned to " & count & " " & printingStationArea.ClassNameAsWords & " record(s), cannot delete" & Chr(13) & Chr(10)
                    End With
                End If

                ' The order is: errors first, then ignoreWarnings, then warnings, then success.
                ' The local path never sets WarningMessage itself.
                If Len(ret.ErrorMessage) > 0 Then
                    Return ret
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(ret.WarningMessage) > 0 Then
                    Return ret
                Else
                    ret.Result = IMethodResult.MethodResultStatus.Successful
                    Return ret
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' A new instance built from mSysArgs is passed as the worker for the base overload, which
        ' handles the list of ids.
        Return DeleteRecordsByIds(New PrintingAreaDisplayMode(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A fresh FilterArguments carries only the default deleted-date parameter its constructor
        ' adds. Delete events are not broadcast and warnings are not ignored.
        Dim value = New FilterArguments
        Return DeleteRecordsByFilterArguments(value, False, False)
    End Function


    ''' <summary>
    ''' No dependent rows are deleted here. PrintingStationArea references are handled by
    ''' DeleteRecordOK, which refuses the delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            'Object has no children, all OK

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Printing Area Display Mode", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments

        If EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function


    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then
            Return
        End If
        ' A separate instance on the same transaction does the work, so this object's own row and
        ' state are not changed. Open or save failures are raised as ApplicationException.
        Dim recToReactivate As New PrintingAreaDisplayMode(mSysArgs, mDbTransaction)
        Dim res = recToReactivate.OpenRecord(value)
        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(res.ErrorMessage)
        End If
        ' Must be read before DeletedDate is cleared on the next line. The child lookup gets a
        ' time one minute before the parent's deletion; for example, a deletion at 14:05 gives
        ' 14:04.
        Dim originalDeletedDate = recToReactivate.DeletedDate.AddMinutes(-1)
        recToReactivate.DeletedDate = Constants.EmptyDateValue
        ' The parameterless SaveRecord runs on the separate instance, so its validation,
        ' uniqueness and concurrency checks apply to the reactivated row.
        res = recToReactivate.SaveRecord()
        If res.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(res.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        Dim datPrintingStationArea = New PrintingStationArea(mSysArgs, mDbTransaction)
        ' The children are listed by this key and the date taken before the parent was cleared.
        ' Each is reactivated through its own ReActivateRecord, so an exception from one stops the
        ' loop, and earlier children stay reactivated within the transaction.
        Dim list = datPrintingStationArea.ListAsPrintingStationAreasByPrintingAreaDisplayModeId(CInt(value), originalDeletedDate)
        For Each rec In list
            rec.ReActivateRecord(rec.ID)
        Next
    End Sub

    Public Function PrintingAreaDisplayModes() As IQueryable(Of PrintingAreaDisplayMode)
        ' Passes a new FilterArguments, so the default deleted-date parameter from its constructor
        ' is part of the filter.
        Return PrintingAreaDisplayModes(New FilterArguments())
    End Function


    '--- ListAs - List of objects ---------------------------------------------------------------------

    Private Function PrintingAreaDisplayModes(ByVal filterArgs As IFilterArguments) As IQueryable(Of PrintingAreaDisplayMode)
        Dim dat As PrintingAreaDisplayMode
        Dim data As New List(Of PrintingAreaDisplayMode)
        Dim datTable As DataTable

        Dim sSelectSql As String = "SELECT  PrintingAreaDisplayModeId, PrintingAreaDisplayModeCode, PrintingAreaDisplayModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PrintingAreaDisplayMode]"
        Dim sOrderBySql As String = String.Empty
        ' The order clause is empty, so rows come in whatever order the database returns them.
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSelectSql, sOrderBySql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each datRow As DataRow In datTable.Rows
            ' Each row becomes its own instance on this object's transaction, filled by
            ' OpenRecordByDataRow.
            dat = New PrintingAreaDisplayMode(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(datRow)
            data.Add(dat)
        Next
        ' The whole result is loaded into an array first, so LINQ applied to the returned
        ' IQueryable runs in memory, not as SQL.
        Return data.ToArray.AsQueryable()
    End Function


    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Thin and web-service clients are served by DalvaVanProvider before the argument check.
    ''' Locally only an empty OptionalStringArgument is accepted. Rows are sorted by description,
    ''' with column aliases that contain spaces for grid headers.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sSelectSql, sOrderBySql, sGroupBySql, sWhereSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.thinClient, ISystemArguments.ClientTypeIndex.webServiceClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' In Visual Basic, a Nothing string compares equal to "", so a null
                ' OptionalStringArgument is accepted as well. Any other value throws before a
                ' query is built.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSelectSql = LIST_SQL
                        sOrderBySql = LIST_SQL_ORDER_BY
                        sGroupBySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the filter arguments and passed with the select,
                ' order and group parts to CreateCommand.
                sWhereSql = CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSelectSql, sWhereSql, sOrderBySql, sGroupBySql)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select


    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Unlike ListAsDataTable, this method has no client-type switch, so remote clients also build
    ''' and run SQL here.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sSelectSql, sWhereSql, sOrderBySql, sGroupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBySql = ""
                sOrderBySql = ""
                ' This select and order are replaced or kept below. Only sOrderBySql, sorting by
                ' code ascending, survives into the final call.
                sSelectSql = "SELECT  [dbo].[PrintingAreaDisplayMode].PrintingAreaDisplayModeId As [ID], [dbo].[PrintingAreaDisplayMode].PrintingAreaDisplayModeCode AS [Code] FROM [dbo].[PrintingAreaDisplayMode]"
                sOrderBySql = " ORDER BY [dbo].[PrintingAreaDisplayMode].PrintingAreaDisplayModeCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhereSql = CreateWhereFromArrayList(filterArgs)
        sWhereSql = String.Empty

        ' The final query joins two lists with UNION. The first is rows of this table whose code
        ' is not 'Custom' and whose DeletedDate is at or after the fixed date literal. The second
        ' is rows of PrintingAreaCustomDisplayMode that pass the same date test. UNION also drops
        ' rows that are identical in both ID and Code.
        sSelectSql = "SELECT
	                        [dbo].[PrintingAreaDisplayMode].PrintingAreaDisplayModeId As [ID],
	                        [dbo].[PrintingAreaDisplayMode].PrintingAreaDisplayModeCode AS [Code]
                        FROM 
                            [dbo].[PrintingAreaDisplayMode]
                        WHERE 
                            [dbo].[PrintingAreaDisplayMode].PrintingAreaDisplayModeCode <> 'Custom' AND
                            [dbo].[PrintingAreaDisplayMode].DeletedDate >= '2099-12-31 00:00:00'   
                        UNION
                        SELECT
	                        [dbo].[PrintingAreaCustomDisplayMode].PrintingAreaCustomDisplayModeId As [ID],
	                        [dbo].[PrintingAreaCustomDisplayMode].PrintingAreaCustomDisplayModeCode As [Code]
                        FROM 
                            [dbo].[PrintingAreaCustomDisplayMode]
                        WHERE    
                            [dbo].[PrintingAreaCustomDisplayMode].DeletedDate >= '2099-12-31 00:00:00'"

        Return FetchListForComboControl(filterArgs, sSelectSql, sWhereSql, sOrderBySql, sGroupBySql)
    End Function

    ''' <summary>
    ''' Checks uniqueness of the code inside an in-memory table. The column name first goes through
    ''' GetMappedFieldNames, so a table with renamed columns still maps to the right one.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, row As DataRow) As Boolean
        Dim s() As String

        s = {"PrintingAreaDisplayModeCode"}
        s = GetMappedFieldNames(s)
        Return IsRecordUniqueInDataTable(datTable, row, s)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim sSelectSql, sWhereSql, sGroupBySql As String

        ' A missing filter is replaced by a new FilterArguments, which carries the default
        ' deleted-date parameter. The caller's orderBySql is passed through unchanged, and an
        ' empty string gives no order.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelectSql = "SELECT [dbo].[PrintingAreaDisplayMode].PrintingAreaDisplayModeId AS [ID], [dbo].[PrintingAreaDisplayMode].PrintingAreaDisplayModeCode AS [Code], [dbo].[PrintingAreaDisplayMode].PrintingAreaDisplayModeDescription AS [Description], [dbo].[PrintingAreaDisplayMode].DeletedDate AS [Deleted Date], [dbo].[PrintingAreaDisplayMode].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PrintingAreaDisplayMode] "
                sGroupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhereSql = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSelectSql, sWhereSql, orderBySql, sGroupBySql)
    End Function


    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.thinClient, ISystemArguments.ClientTypeIndex.webServiceClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' Locally no fetch names are supported, so every name throws SystemException,
                ' including an empty or Nothing name.
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.thinClient, ISystemArguments.ClientTypeIndex.webServiceClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' Locally every method name fails: errmsg names the method and type, and False is
                ' returned.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.thinClient, ISystemArguments.ClientTypeIndex.webServiceClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                ' Same as the string overload: locally every name fails with a message and False.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsPrintingAreaDisplayModes() As List(Of PrintingAreaDisplayMode)
        ' Passes Nothing as the filter, not a new FilterArguments, so the constructor's default
        ' deleted-date parameter is not added here, unlike PrintingAreaDisplayModes().
        Return ListAsPrintingAreaDisplayModes(Nothing)
    End Function


    '--- ListAs - List of objects ---------------------------------------------------------------------

    Private Function ListAsPrintingAreaDisplayModes(ByVal filterArgs As IFilterArguments) As List(Of PrintingAreaDisplayMode)
        Dim dat As PrintingAreaDisplayMode
        Dim data As New List(Of PrintingAreaDisplayMode)
        Dim datTable As DataTable

        Dim sSelectSql As String = "SELECT  PrintingAreaDisplayModeId, PrintingAreaDisplayModeCode, PrintingAreaDisplayModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PrintingAreaDisplayMode]"
        Dim sOrderBySql As String = String.Empty
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSelectSql, sOrderBySql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each datRow As DataRow In datTable.Rows
            dat = New PrintingAreaDisplayMode(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(datRow)
            data.Add(dat)
        Next

        Return data
    End Function

    Public Function ListAsPrintingAreaDisplayModesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PrintingAreaDisplayMode)
        Dim dat As PrintingAreaDisplayMode
        Dim list As New List(Of PrintingAreaDisplayMode)
        ' DirectCast throws InvalidCastException if FetchListWithProperties returns something
        ' other than a DataTable. Each row is then opened into its own instance on this
        ' transaction.
        Dim datTable = DirectCast(FetchListWithProperties(filterArgs, propertyList), DataTable)

        For Each datRow As DataRow In datTable.Rows
            dat = New PrintingAreaDisplayMode(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(datRow)
            list.Add(dat)
        Next

        Return list
    End Function

    Public Function PrintingAreaDisplayModesByDeletedDate(value As Date) As IQueryable(Of PrintingAreaDisplayMode)
        Dim args As New FilterArguments
        ' Each ByDeletedDate helper sets DeletedDate >= value on a fresh FilterArguments, which
        ' already holds its constructor default, and hands it to the matching list, table, combo
        ' or count method.
        args.DeletedDate(">=") = value
        Return PrintingAreaDisplayModes(filterArgs:=args)
    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs:=args)
    End Function

    Public Function ListAsPrintingAreaDisplayModesByDeletedDate(value As Date) As List(Of PrintingAreaDisplayMode)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsPrintingAreaDisplayModes(filterArgs:=args)
    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs:=args)
    End Function

    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(filterArgs:=args)
    End Function


    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' Passing the transaction makes every query, child lookup and save made through this object
    ''' join it.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' ClassNameAsWords feeds the delete and DeleteRecordOK messages. UsesDeletedDate True tells
    ''' the base class this table has a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Converts the current row into a dictionary through the base DataRowToRecordData.
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Creates a row through NewData when none exists yet, so the dictionary can be copied
            ' in.
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            ' OldId, mbIsNew and RecordIsDeleted are set only after the copy, because each depends
            ' on the copied values. For example, a dictionary with Id 12 and DeletedDate =
            ' EmptyDateValue gives OldId 12, not new and not deleted. Id 0 marks the record new.
            OldId = ID
            mbIsNew = (CInt(mDataRow.Item("PrintingAreaDisplayModeId")) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        Dim dc As DataColumn

        ' Column order matches FieldNames.ToArray and OpenRecordSelect. The defaults make a fresh
        ' row read as key 0 (unsaved), empty code and description (rejected by ValidateRecord) and
        ' EmptyDateValue (active). CreatedDateTime has no default, so it stays DBNull until set.
        mDataTable = New DataTable
        With mDataTable
            dc = New DataColumn("PrintingAreaDisplayModeId", GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            dc = New DataColumn("PrintingAreaDisplayModeCode", GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)
            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)
            dc = New DataColumn("DeletedDate", GetType(Date))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)
            dc = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(dc)
            dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)
        End With
    End Sub



    Public Enum PrintingAreaDisplayModeIndex
        Undefined = 0
        CardView = 1
        CountSizeOnly = 2
        ProduceImageView = 3
        PackTypeView = 4
        ProduceImageDataView = 5
        MarketDataView = 6
        CardMultiView = 7
        SizeGradeandBrandView = 8
        GenericAttributes = 9
        Custom = 99
    End Enum

    ''' <summary>
    ''' Each property stores one filter keyed by table and column, with an operator that defaults to
    ''' "=". Getters return 0, "" or Nothing when no filter is set. Code and description filters are
    ''' sent as AnsiString.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ID, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ID, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PrintingAreaDisplayModeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PrintingAreaDisplayModeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PrintingAreaDisplayModeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PrintingAreaDisplayModeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange, rather than a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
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
            ' Every new instance starts with the base class's default deleted-date parameter on
            ' this table, so filters built in this class carry it unless something removes it.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    Public Class FieldNames
        ''' <summary>
        ''' Id and PrintingAreaDisplayModeId name the same column. The filter properties use Id, and
        ''' ToArray uses the full name.
        ''' </summary>
        Public Const Id As String = "PrintingAreaDisplayModeId"
        Public Const PrintingAreaDisplayModeId As String = "PrintingAreaDisplayModeId"
        Public Const PrintingAreaDisplayModeCode As String = "PrintingAreaDisplayModeCode"
        Public Const PrintingAreaDisplayModeDescription As String = "PrintingAreaDisplayModeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Lists the same six columns in the same order as ToArray and mDataTableInit.
        ''' GetOpenRecordSelect returns it for the base open logic.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PrintingAreaDisplayModeId, PrintingAreaDisplayModeCode, PrintingAreaDisplayModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PrintingAreaDisplayMode]"

        Public Shared Function ToArray() As String()
            Return {PrintingAreaDisplayModeId, PrintingAreaDisplayModeCode, PrintingAreaDisplayModeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

End Class
