' Stores and queries the link rows that join template pack jobs to printing station areas. Each
' instance holds one row in the inherited mDataRow and writes it with SQL Server commands built in
' this class. Web and Mobile clients hand saves, deletes, lists and generic operations to
' DalvaVanProvider, while the desktop path runs the SQL directly. A desktop save validates the two
' ids and compares the loaded ConcurTimeStamp with the database, then inserts or updates and reads
' back the new id and timestamp. AddNew and RecordData set mbIsNew and OldId, which choose between
' insert and update and target the update, so one of them, or a record open, has to come before
' SaveRecord. The nested FilterArguments supplies the WHERE parameters that the list, count and
' delete methods pass to the shared Data helpers.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Linq
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization

''' <summary>
''' Each instance holds one link row at a time. The list methods create a separate instance for each
''' returned row and leave this one's row alone.
''' </summary>
<DataContract()> Public Class TemplatePackJobToPrintingStationArea : Inherits BaseBusinessClass
    ''' <summary>
    ''' This constant is also the TemplatePackJobId column name. It serves as the display member,
    ''' the insert column, the parameter name, the filter field and the DataTable column, so
    ''' renaming it changes all of them together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "TemplatePackJobId"
    Public Const ClassNameToText As String = "Template Pack Job To Printing Station Area"
    ''' <summary>
    ''' This bracketed, schema-qualified name is the table key in every FilterArguments parameter,
    ''' and TableName returns it.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[TemplatePackJobToPrintingStationArea]"
    Private _templatePackJob As TemplatePackJob
    Private _printingStationArea As PrintingStationArea

    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' ValidateRecordUsingDatabase attaches this message to the ConcurTimeStamp field when
    ''' IsTimeStampCurrent finds that the stored row version no longer matches the one held in
    ''' memory.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' ListAsDataTable uses this desktop list query when OptionalStringArgument is empty.
    ''' Data.CreateCommand adds the WHERE text built from the filter and LIST_SQL_ORDER_BY, and the
    ''' [Template Pack Job] alias becomes the column heading.
    ''' </summary>
    Private Const LIST_SQL As String = "" _
        & "SELECT TemplatePackJobToPrintingStationAreaId, TemplatePackJobId As [Template Pack Job] " _
        & "FROM [dbo].[TemplatePackJobToPrintingStationArea]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TemplatePackJobId"
    ''' <summary>
    ''' Base-class code calls this to build filters of this type, so those filters also begin with
    ''' the default DeletedDate parameter that the FilterArguments constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New TemplatePackJobToPrintingStationArea.FilterArguments
    End Function


    ''' <summary>
    ''' Maps a property used in a filter expression to its column. Only ID gets a different name,
    ''' TemplatePackJobToPrintingStationAreaId; each other supported property shares its column's
    ''' name. Any other member throws NotSupportedException, including the navigation properties
    ''' TemplatePackJob and PrintingStationArea.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "TemplatePackJobToPrintingStationAreaId"
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "PrintingStationAreaId" : Return "PrintingStationAreaId"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"

            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region "System Properties - Methods"

#Region "System Properties - Methods Class Properties"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


#End Region

#Region "System Properties - Methods Data Properties"
    ''' <summary>
    ''' Returns UniqueDescription, so a link row prints as its TemplatePackJobId number.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is still empty at the length test, so no separator is added and the
            ' result is only the job id as text. For example, a row with TemplatePackJobId 42
            ' gives "42".
            Dim sb As New StringBuilder

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.TemplatePackJobId.ToString)

            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the identity column. Bound lists therefore
    ''' carry the link row id as their value while DisplayMember shows the job id.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "TemplatePackJobToPrintingStationAreaId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "TemplatePackJobToPrintingStationAreaId"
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
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the identity column. A DBNull id reads as 0, the same value that OpenRecord
    ''' and DeleteRecord refuse as unspecified. Setting Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("TemplatePackJobToPrintingStationAreaId")) Then Return 0 Else Return mDataRow("TemplatePackJobToPrintingStationAreaId")
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then mDataRow("TemplatePackJobToPrintingStationAreaId") = System.DBNull.Value Else mDataRow("TemplatePackJobToPrintingStationAreaId") = value
        End Set

    End Property

#End Region

#End Region

#Region "Concurrency"


#End Region

#Region "Properties - Database "
    ''' <summary>
    ''' The Required and UIHint annotations drive data-annotation validation and the drop-down
    ''' editor in bound UIs. ValidateRecord separately rejects 0, which is also the column default
    ''' set in mDataTableInit.
    ''' </summary>
    <DisplayName("Template Pack Job"), RadPropertyKey("[dbo].[TemplatePackJobToPrintingStationArea]", DISPLAY_FIELDNAME),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Template Pack Job is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLTemplatePackJobs"), RadListFilterAttribute(True, 0)>
    Public Property TemplatePackJobId() As Integer
        Get
            ' The getter converts the row value to Integer. Because of the column default, a fresh
            ' row reads 0 until this is set.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property
    ''' <summary>
    ''' Keeps one TemplatePackJob instance that shares this object's mSysArgs and transaction, and
    ''' reloads it whenever its ID stops matching TemplatePackJobId. For example, if the cached job
    ''' has ID 7 and TemplatePackJobId is changed to 9, the next read calls OpenRecord(9). A value
    ''' of -1 resets the cached job to a new blank record instead of opening one.
    ''' </summary>
    Public ReadOnly Property TemplatePackJob() As TemplatePackJob
        Get
            ' On first access the instance is created and AddNew is called, so it has a row before
            ' its ID is compared.
            If _templatePackJob Is Nothing Then
                _templatePackJob = New TemplatePackJob(mSysArgs, mDbTransaction)
                _templatePackJob.AddNew()
            End If
            With _templatePackJob
                If CInt(.ID) <> Me.TemplatePackJobId Then
                    If Me.TemplatePackJobId = -1 Then
                        .AddNew()
                    Else
                        Dim imr As IMethodResult = .OpenRecord(Me.TemplatePackJobId)
                        If imr.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' A failed open drops the cached instance before throwing, so the next
                            ' read starts again with a fresh instance rather than a half-loaded
                            ' job.
                            _templatePackJob = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & imr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _templatePackJob
        End Get
    End Property

    <DisplayName("Printing Station Area"), RadPropertyKey("[dbo].[TemplatePackJobToPrintingStationArea]", "PrintingStationAreaId"),
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Printing Station Area is required")>
    <System.ComponentModel.DataAnnotations.UIHint("DDLPrintingStationAreas"), RadListFilterAttribute(True, 0)>
    Public Property PrintingStationAreaId() As Integer
        Get
            Return mDataRow("PrintingStationAreaId")
        End Get
        Set(value As Integer)
            mDataRow("PrintingStationAreaId") = value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same caching and reload rules as TemplatePackJob, keyed on PrintingStationAreaId,
    ''' and -1 again gives a blank record.
    ''' </summary>
    Public ReadOnly Property PrintingStationArea() As PrintingStationArea
        Get
            If _printingStationArea Is Nothing Then
                _printingStationArea = New PrintingStationArea(mSysArgs, mDbTransaction)
                _printingStationArea.AddNew()
            End If
            With _printingStationArea
                If CInt(.ID) <> Me.PrintingStationAreaId Then
                    If Me.PrintingStationAreaId = -1 Then
                        .AddNew()
                    Else
                        Dim imr As IMethodResult = .OpenRecord(Me.PrintingStationAreaId)
                        If imr.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' As with the job, the cache is cleared before the
                            ' ApplicationException so the next read retries from scratch.
                            _printingStationArea = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & imr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _printingStationArea
        End Get
    End Property

    ''' <summary>
    ''' DeletedDate is the soft-delete marker, and the setter keeps RecordIsDeleted in step with it.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[TemplatePackJobToPrintingStationArea]", "DeletedDate"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As System.DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(value As System.DateTime)
            ' Nothing compared with a DateTime means DateTime.MinValue, so assigning Nothing or
            ' MinValue stores Constants.EmptyDateValue.
            If value = Nothing Then value = Constants.EmptyDateValue
            ' Any date other than EmptyDateValue flags the record deleted, and EmptyDateValue
            ' marks it active.
            Me.RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property
    <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[TemplatePackJobToPrintingStationArea]", "CreatedDateTime"),
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As System.DateTime
        Get
            ' The CreatedDateTime column has no default in mDataTableInit, so it stays DBNull
            ' until AddNew or a load fills it. Returning Nothing here gives DateTime.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing Else Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' This row version is read back after each save and sent with each update. The update only
    ''' matches while this value still equals the stored one.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[TemplatePackJobToPrintingStationArea]", "ConcurTimeStamp"),
     System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull is returned as Nothing, which is what a new, never-saved row holds.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing Else Return mDataRow("ConcurTimeStamp")
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Resets this instance to a blank unsaved row and replaces any row loaded before. Setting
    ''' mbIsNew makes the next save an INSERT, and OldId 0 means no existing database row is
    ''' targeted. CreatedDateTime is set only in memory, because the insert command does not send
    ''' it.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0

        RecordIsDeleted = False

        mDataRow = Me.CreateDataRow
        mDataRow("CreatedDateTime") = System.DateTime.Now
        ' DeletedDate starts as EmptyDateValue so the new row counts as active.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub
    ''' <summary>
    ''' Turns the loaded row into an unsaved copy. The field values stay, the id becomes 0 and
    ''' mbIsNew is set, so the next SaveRecord inserts a new link row with the same job and area.
    ''' The old ConcurTimeStamp stays in the row, but on an insert the timestamp parameter is output
    ''' only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("TemplatePackJobToPrintingStationAreaId") = 0
    End Sub
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' A DBNull value returns Nothing, which a Boolean function turns into False. Any other value
    ''' is set as the Id filter and checked through the filter overload.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return Nothing

        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
            Return RecordExists(filterArgs)
        End With
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A fresh instance supplies a blank row with this class's columns. The base method uses it
        ' as the template while filling dataRow from the FieldNames list.
        Dim row As System.Data.DataRow = New TemplatePackJobToPrintingStationArea(mSysArgs, Me.mDbTransaction).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub
    ''' <summary>
    ''' Looks up an id from a code through the base generic lookup, typed as Integer.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        ' Returns the same six columns as FieldNames.ToArray, in the order used by
        ' OpenRecordSelect and mDataTableInit.
        Return TemplatePackJobToPrintingStationArea.FieldNames.ToArray
    End Function
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' An id of 0 fails at once, without a query. CInt(Nothing) is also 0, so a missing value
        ' takes the same path, and a non-numeric value makes CInt throw.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = value
            ' The base method loads the row matching the Id filter built above.
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' On Web and Mobile the save is handed to DalvaVanProvider with no local validation and no
    ''' concurrency check. On the desktop path the order is: field validation, timestamp check
    ''' against the database, a skip when nothing changed, the write, then reading back the id
    ''' and timestamp, audit, AcceptChanges, broadcast. Moving AcceptChanges ahead of the audit
    ''' would let the audit run against a row that no longer holds its pending changes.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim Imr As IMethodResult = New MethodResult
        Dim osaAction As IObjectEvents.zalbeRexAction

        ' The action is chosen before saving because a successful save clears mbIsNew. The audit
        ' and the broadcast both report Add for an insert and Update for an update.
        If mbIsNew Then
            osaAction = IObjectEvents.zalbeRexAction.zalbeRexAdd
        Else
            osaAction = IObjectEvents.zalbeRexAction.zalbeRexUpdate
        End If

        Select Case mSysArgs.ClientType  'WEB or Desktop
            ' Web and Mobile skip local validation, the timestamp check and the HasChanges test.
            ' Only the provider call decides the result, and a failure comes back as
            ' UnhandledError with the provider's message.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Dim Imr2 As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, Imr2.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(osaAction, Me.ID)
                    End If
                    Imr2.Result = IMethodResult.MethodResultStatus.Success
                Else
                    Imr2.Result = IMethodResult.MethodResultStatus.UnhandledError
                End If

                Return Imr2

            Case Else
                ' Cleared first, so it is True only when this save ends in the concurrency case
                ' below.
                Me.ReOpenRequired = False
                ' Field errors and the concurrency error are collected in one list so a caller
                ' sees them all together. Any entry stops the save before the database is written.
                Dim errorList As List(Of IValidateRecordResult) = Me.ValidateRecord
                Me.ValidateRecordUsingDatabase(errorList) 'Work out if we did fail and the precise reason, if any                        

                If errorList.Count > 0 Then Return New MethodResult(errorList)

                ' An unchanged row returns success without a database round trip, and nothing is
                ' audited or broadcast.
                If Me.HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Try
                    Dim sc As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The update's WHERE clause includes the loaded ConcurTimeStamp. If another
                    ' user saved in between, no row matches and zero rows are affected, so the
                    ' result is Concurrency and ReOpenRequired is set for the caller to reload.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sc) = 0 Then
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
                    End If
                    If mbIsNew Then
                        ' Only an insert takes its new identity from the ReturnId output. For an
                        ' update, ReturnId just repeats WhereId.
                        mDataRow("TemplatePackJobToPrintingStationAreaId") = CInt(mDb.GetParameterValue(sc, "ReturnId"))
                    End If

                    'Update the Concurrency Time Stamp
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(sc, "ConcurTimeStamp")
                    ' The row version read back on the line above is now in the row, so the next
                    ' update is compared with the stamp that this save produced.
                    SaveRecordAudit(osaAction)
                    ' After AcceptChanges the in-memory row counts as unchanged, so calling
                    ' SaveRecord again at once returns early at the HasChanges test.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Me.Broadcast(osaAction, Me.ID)
                    End If

                    ' OldId now points at the saved row, so a later update and IsTimeStampCurrent
                    ' both target it. Clearing mbIsNew makes the next save an UPDATE.
                    MyBase.OldId = Me.ID
                    mbIsNew = False
                    Imr.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception from building or running the command, or from the audit or
                    ' broadcast, becomes a failed result that wraps it. Steps already done, such
                    ' as writing the new id into the row, stay in place.
                    Imr = New MethodResult("Error Saving Template Pack Job To Printing Station Area", ex)

                End Try
                Return Imr
        End Select
    End Function

    ''' <summary>
    ''' Brings the link rows of one parent template pack job in line with a checked list. Each
    ''' checked area gets a row if it has none, and each unchecked area loses its existing rows. The
    ''' first failed save or delete returns at once, leaving earlier inserts and deletes in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim imr As IMethodResult
        Select Case mSysArgs.ClientType  'WEB or Desktop
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Dim Imr2 As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, Imr2.ErrorMessage) Then
                    Imr2.Result = IMethodResult.MethodResultStatus.Success
                Else
                    Imr2.Result = IMethodResult.MethodResultStatus.UnhandledError
                End If

                Return Imr2

            Case Else
                ' parentId must convert to Integer. Each item in checkedValues and unCheckedValues
                ' is converted by its For Each loop, so a non-numeric entry throws.
                Dim parentTemplatePackJobId As Integer = CType(parentId, Integer)
                Dim filArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
                With filArgs
                    For Each id As Integer In checkedValues
                        .ClearFilterParameters()
                        .TemplatePackJobId = parentTemplatePackJobId
                        .PrintingStationAreaId = id
                        'I cant see any code that would have CurrentValue be anything but an INTEGER

                        'Check for an existing row
                        If Me.RecordExists(filArgs) = False Then
                            ' This instance is reused as scratch space, so AddNew discards
                            ' whatever row it held. Saving with broadcast off means these inserts
                            ' raise no events. A checked id listed twice is inserted only once,
                            ' because the second pass finds the row just saved.
                            Me.AddNew()
                            Me.TemplatePackJobId = parentTemplatePackJobId
                            Me.PrintingStationAreaId = id
                            imr = Me.SaveRecord(False)
                            If imr.Result <> IMethodResult.MethodResultStatus.Success Then Return imr
                        End If
                    Next
                    ' An unchecked id with no matching row is skipped.
                    For Each id As Integer In unCheckedValues
                        .ClearFilterParameters()
                        .TemplatePackJobId = parentTemplatePackJobId
                        .PrintingStationAreaId = id
                        If Me.RecordExists(filArgs) Then
                            ' EnforceDelete is set on this instance and not reset afterwards, so
                            ' later deletes through the same object keep it. The delete runs
                            ' without broadcasting and with warnings ignored.
                            Me.EnforceDelete = True
                            imr = Me.DeleteRecordsByFilterArguments(filArgs, False, True)
                            If imr.Result <> IMethodResult.MethodResultStatus.Success Then Return imr
                        End If
                    Next
                End With
                ' Success is returned when every checked and unchecked id has been processed,
                ' including when both arrays are empty.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

#Region "Properties - Methods - Read Only"
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim dbSqlStringCommand As DbCommand

        ' mbIsNew chooses the INSERT or UPDATE text, while bIsInsert sets the parameter
        ' directions. SaveRecord passes mbIsNew for both, and they have to agree because only the
        ' update text reads the timestamp as input.
        If mbIsNew Then
            dbSqlStringCommand = Me.CreateInsertDbCommand(myDb)
        Else
            dbSqlStringCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, dbSqlStringCommand, bIsInsert)

        Return dbSqlStringCommand
    End Function
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sql As New System.Text.StringBuilder

        sql.Append("INSERT INTO [dbo].[TemplatePackJobToPrintingStationArea](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", PrintingStationAreaId")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @TemplatePackJobId")
        sql.Append(", @PrintingStationAreaId")
        sql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity this INSERT created in the same scope, so the SELECT
        ' reads back the new id and the row version the database assigned. CreatedDateTime is not
        ' in the column list, so the in-memory value from AddNew is not sent.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TemplatePackJobToPrintingStationArea] WHERE TemplatePackJobToPrintingStationAreaId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim dbSqlStringCommand As DbCommand
        Dim sql As New StringBuilder

        sql.Append("UPDATE [dbo].[TemplatePackJobToPrintingStationArea] SET ")
        ' The SET list comes from SaveRecordUpdateSQLGet in the base class.
        sql.Append(SaveRecordUpdateSQLGet())
        ' Matching on both the id and the stamp makes the write conditional on nobody having
        ' changed the row since it was loaded.
        sql.Append(" WHERE TemplatePackJobToPrintingStationAreaId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT runs even when the update matched nothing. SaveRecord detects that
        ' case from the affected-row count, not from this SELECT.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TemplatePackJobToPrintingStationArea] WHERE TemplatePackJobToPrintingStationAreaId=@WhereId")

        dbSqlStringCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId is OldId, the id the row was loaded with, so the update still targets the
        ' original row even if the id field was changed in memory.
        myDb.AddInParameter(dbSqlStringCommand, "WhereId", System.Data.DbType.Int32, OldId)

        Return dbSqlStringCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        ' The parameter names match the @ names in both SQL texts, and TemplatePackJobId is added
        ' under DISPLAY_FIELDNAME.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.Int32, Me.TemplatePackJobId)
        myDb.AddInParameter(myDbCommand, "PrintingStationAreaId", System.Data.DbType.Int32, Me.PrintingStationAreaId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, Me.DeletedDate)


        ' The timestamp parameter is added through SqlClient, so the command has to be a
        ' SqlCommand; any other provider's command makes this DirectCast throw
        ' InvalidCastException.
        Dim tp As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no stamp yet, so the parameter is output only. An update sends the loaded
        ' stamp for the WHERE test and receives the new one back.
        If bIsInsert Then
            tp.Direction = ParameterDirection.Output
        Else
            tp.Direction = ParameterDirection.InputOutput
            tp.Value = Me.ConcurTimeStamp
        End If

        ' ReturnId carries the new identity after an insert and WhereId after an update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#End Region

#Region "Validation"
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        ' Only 0 counts as missing for the two foreign keys. Both checks always run, so a row with
        ' neither set gets two errors, and the database is not consulted here.
        If Me.TemplatePackJobId = 0 Then errors.Add(New ValidateRecordResult(
             DISPLAY_FIELDNAME,
            "Template Pack Job must be specified."))
        If Me.PrintingStationAreaId = 0 Then errors.Add(New ValidateRecordResult(
            "PrintingStationAreaId",
            "Printing Station Area must be specified."))

        Return errors
    End Function

    ''' <summary>
    ''' This overridable hook adds database-based checks to the same error list; here the only one
    ''' is the concurrency check.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If IsTimeStampCurrent() = False Then errors.Add(New ValidateRecordResult(
            "ConcurTimeStamp",
            ConcurrencyErrorMessage))

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        ' The check looks for the row with id OldId carrying the ConcurTimeStamp held in this row.
        ' The base overload runs the query.
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = Me.OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With

    End Function

#End Region

#Region "Delete Records"
    ''' <summary>
    ''' An id of 0 is refused before any query. Web and Mobile hand the delete to
    ''' DalvaVanProvider. The desktop path opens the record, runs DeleteRecordOK, deletes
    ''' children, runs the delete command, audits and then broadcasts, stopping at the first
    ''' failed step.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' value.Equals(0) compares against a boxed Integer, so only an Integer 0 is refused here.
        ' A Long 0 or the string "0" is not equal and carries on, and a null value throws
        ' NullReferenceException.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where TemplatePackJobToPrintingStationAreaId has not been specified.")
        End If

        Select Case mSysArgs.ClientType  'WEB or Desktop
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Dim Imr2 As IMethodResult = New MethodResult
                ' Web and Mobile pass the current EnforceDelete flag to the provider and broadcast
                ' only when the provider reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, Imr2.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.zalbeRexDelete, value)
                    End If
                    Imr2.Result = IMethodResult.MethodResultStatus.Success
                Else
                    Imr2.Result = IMethodResult.MethodResultStatus.UnhandledError

                End If
                Return Imr2
            Case Else
                Dim imr As IMethodResult
                Try
                    ' The record is opened first so that DeletedDate holds the stored value before
                    ' the code decides whether the row is already deleted.
                    imr = Me.OpenRecord(value)
                    'If this is already deleted - exit with success
                    If imr.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Me.EnforceDelete = False Then
                        ' A row whose DeletedDate is earlier than the server date counts as
                        ' already deleted, so success is returned without touching the database
                        ' unless EnforceDelete was set.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    'Enforce the delete now because we have already considered 'Already Deleted'
                    Me.EnforceDelete = True

                    ' EnforceDelete has just been set to True and stays set on this instance, even
                    ' when a failed open returns here.
                    If imr.Result <> IMethodResult.MethodResultStatus.Success Then Return imr
                    ' DeleteRecordOK is always called with warnings ignored, whatever the
                    ' ignoreWarnings argument was.
                    imr = Me.DeleteRecordOK(value, True)
                    If imr.Result <> IMethodResult.MethodResultStatus.Success Then Return imr

                    ' DeleteChildren returns success for this class, so no child rows are removed
                    ' before the link row.
                    imr = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If imr.Result <> IMethodResult.MethodResultStatus.Success Then Return imr

                    Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
                    filterArgs.ClearFilterParameters()
                    filterArgs.Id = value

                    ' The base CreateDeleteDbCommand builds the delete from the id filter. The
                    ' affected-row count is not checked, so a row that is already gone still
                    ' reaches the audit and the broadcast.
                    Using sc As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sc)
                    End Using
                    ' RecordIsDeleted is set in memory only after the command has run.
                    Me.RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.zalbeRexDelete, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' A SqlException with this Number gets its message from
                    ' CreateForeignKeyConstraintErrorMessage. Every other exception is wrapped
                    ' with the generic delete message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso
                          DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        ' 547 is the SQL Server error number for a statement that conflicts with a
                        ' constraint, such as a foreign key that still references this row.
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Template Pack Job To Printing Station Area' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Failed and only becomes Success through the branches below.
        Dim m As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType  'WEB or Desktop
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.Web
                ' Web and Mobile let the provider fill in the error and warning messages and
                ' decide the result.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, m.ErrorMessage, m.WarningMessage, ignoreWarnings) Then
                    m.Result = IMethodResult.MethodResultStatus.Success
                Else
                    m.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return m
            Case Else
                Dim myClassNameAsWords As String = Me.ClassNameAsWords
                ' The desktop path has no checks of its own. An error message already in m returns
                ' it unchanged, ignoreWarnings gives success, a warning message returns m as
                ' Failed, and otherwise the result is success.
                If Len(m.ErrorMessage) > 0 Then Return m

                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                If Len(m.WarningMessage) > 0 Then Return m
                m.Result = IMethodResult.MethodResultStatus.Success
                Return m
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' A fresh instance, created with mSysArgs but without this object's transaction, is handed
        ' to the base overload together with the ids.
        Return Me.DeleteRecordsByIds(New TemplatePackJobToPrintingStationArea(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function


    Public Overrides Function DeleteAllRecords() As IMethodResult

        ' A new FilterArguments carries only the default DeletedDate parameter from its
        ' constructor, so every row that parameter matches is deleted, with no broadcast and
        ' without ignoring warnings.
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try

            ' This table has no children to cascade to, so success is returned.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Template Pack Job To Printing Station Area", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As TemplatePackJobToPrintingStationArea.FilterArguments
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        ' With EnforceDelete set, the filter parameters are cleared, including the DeletedDate one
        ' the constructor added, before the caller adds its own key field.
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Function DeleteRecordsByTemplatePackJobId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every link row for one TemplatePackJobId through the shared filter from
        ' GetDeleteFilterArguments.
        Dim filterArgs As TemplatePackJobToPrintingStationArea.FilterArguments = GetDeleteFilterArguments()
        filterArgs.TemplatePackJobId = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPrintingStationAreaId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every link row for one PrintingStationAreaId through the same shared delete
        ' filter.
        Dim filterArgs As TemplatePackJobToPrintingStationArea.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PrintingStationAreaId = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub

        ' The restore works on a separate instance so this object's row is left untouched. A
        ' failed open or save throws ApplicationException with the result's message.
        Dim tmpObj As New TemplatePackJobToPrintingStationArea(mSysArgs, Me.mDbTransaction)
        Dim imr As IMethodResult = tmpObj.OpenRecord(value)
        If imr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(imr.ErrorMessage)

        ' The time is taken before DeletedDate is cleared, because the setter replaces it with
        ' EmptyDateValue. It is one minute before the stored date: a row deleted at 10:30 passes
        ' 10:29 to ReActivateChildRecords.
        Dim deletedDate As Date = tmpObj.DeletedDate.AddMinutes(-1)

        tmpObj.DeletedDate = Constants.EmptyDateValue
        imr = tmpObj.SaveRecord()
        If imr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(imr.ErrorMessage)

        ReActivateChildRecords(value, deletedDate)
    End Sub

    ''' <summary>
    ''' There are no child tables to restore, so this does nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

#End Region

#Region "List Records"
#Region "By SQL"
    Public Function TemplatePackJobToPrintingStationAreas() As IQueryable(Of TemplatePackJobToPrintingStationArea)
        ' Lists through a new default filter, which includes the constructor's DeletedDate
        ' parameter.
        Return Me.TemplatePackJobToPrintingStationAreas(New TemplatePackJobToPrintingStationArea.FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the full-column select and wraps each returned row in its own instance sharing mSysArgs
    ''' and the transaction. No ORDER BY is sent, so the database decides the order. This path goes
    ''' straight to SQL even for Web and Mobile clients.
    ''' </summary>
    Private Function TemplatePackJobToPrintingStationAreas(filterArgs As IFilterArguments) As IQueryable(Of TemplatePackJobToPrintingStationArea)

        Dim oRows As New List(Of TemplatePackJobToPrintingStationArea)
        Dim myDataTable As DataTable
        Dim oRow As TemplatePackJobToPrintingStationArea

        Const sSQL As String = "" _
        & "SELECT  TemplatePackJobToPrintingStationAreaId, TemplatePackJobId, PrintingStationAreaId, DeletedDate, CreatedDateTime, " _
        & "ConcurTimeStamp " _
        & "FROM [dbo].[TemplatePackJobToPrintingStationArea]"
        Const sSQLOrderBy As String = ""
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sSQLOrderBy)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each myDataRow As DataRow In myDataTable.Rows
            oRow = New TemplatePackJobToPrintingStationArea(mSysArgs, mDbTransaction)
            oRow.OpenRecordByDataRow(myDataRow)
            oRows.Add(oRow)
        Next
        ' AsQueryable over the array means further LINQ on the result runs in memory over the
        ' loaded objects, not in SQL.
        Return oRows.ToArray.AsQueryable
    End Function


    Public Overrides Function ListAsDataTable() As DataTable
        ' Lists through a new default filter that includes the DeletedDate parameter.
        Return Me.ListAsDataTable(New TemplatePackJobToPrintingStationArea.FilterArguments)
    End Function
    ''' <summary>
    ''' Web and Mobile read through DalvaVanProvider. The desktop path supports only an empty
    ''' OptionalStringArgument, throws SystemException for any other value, and orders by
    ''' TemplatePackJobId.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Mobile Then
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End If

        Dim sSQL As String
        Dim sSQLOrderBy As String
        Dim sSQLGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSQL = LIST_SQL
                sSQLOrderBy = LIST_SQL_ORDER_BY
                sSQLGroupBy = ""
            Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is built from the filter's parameters and passed to CreateCommand
        ' together with the filter arguments.
        Dim sSQLWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim myDataTable As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sSQLWhere, sSQLOrderBy, sSQLGroupBy)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Return myDataTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New TemplatePackJobToPrintingStationArea.FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the id and display pair for drop-downs; this overload has no Web or Mobile branch.
    ''' The LEFT OUTER JOIN keeps link rows whose job is missing from TemplatePackJob, and their
    ''' display column is then NULL.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim sColumns As String
        Dim sColumnsOrderBy As String
        Dim sColumnsGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sColumnsGroupBy = ""
                sColumnsOrderBy = ""
                sColumns = "" _
                    & "SELECT  [dbo].[TemplatePackJobToPrintingStationArea].TemplatePackJobToPrintingStationAreaId As [ID], [dbo].[TemplatePackJob].TemplatePackJobId AS [Template Pack Job] " _
                    & "FROM [dbo].[TemplatePackJobToPrintingStationArea]  LEFT OUTER JOIN [dbo].[TemplatePackJob] ON [dbo].[TemplatePackJobToPrintingStationArea].TemplatePackJobId = [dbo].[TemplatePackJob].TemplatePackJobId"
                ' This replaces the empty order set above, sorting rows by the joined job id.
                sColumnsOrderBy = " ORDER BY dbo.TemplatePackJob.TemplatePackJobId ASC"

            Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sFrom As String = Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs, sColumns, sFrom, sColumnsOrderBy, sColumnsGroupBy)
    End Function


    ''' <summary>
    ''' Checks whether row repeats another row of datTable on the mapped field names. The empty
    ''' array is passed for GetMappedFieldNames to fill, and its result replaces the array.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim testFields(-1) As String
        testFields = Me.GetMappedFieldNames(testFields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, testFields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty

        ' Delegates with an empty ORDER BY string.
        Return Me.FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim strTable As String
        Dim groupBySql As String
        ' A null filter is replaced by a new one, which brings in the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New TemplatePackJobToPrintingStationArea.FilterArguments
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The select returns the raw ids rather than joined names, using the readable
                ' headings as column aliases.
                strTable = "SELECT [dbo].[TemplatePackJobToPrintingStationArea].TemplatePackJobToPrintingStationAreaId AS [ID], [dbo].[TemplatePackJobToPrintingStationArea].TemplatePackJobId AS [Template Pack Job], [dbo].[TemplatePackJobToPrintingStationArea].PrintingStationAreaId AS [Printing Station Area], [dbo].[TemplatePackJobToPrintingStationArea].DeletedDate AS [Deleted Date], [dbo].[TemplatePackJobToPrintingStationArea].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[TemplatePackJobToPrintingStationArea] "
                groupBySql = ""

            Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, strTable, sqlWhere, orderBySql, groupBySql)
    End Function
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType  'WEB or Desktop
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    ' The desktop path defines no fetch names, so every call throws
                    ' SystemException naming the fetch and this type.
                    Case Else : Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                End Select
        End Select


    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType  'WEB or Desktop
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                ' The desktop path defines no operations, so every methodName returns False with
                ' errmsg set.
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select
        End Select


    End Function

    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType  'WEB or Desktop
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                ' As in the string overload, every desktop fetchName returns False with errMsg
                ' set.
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region
#Region "By Class"


    Public Function ListAsTemplatePackJobToPrintingStationAreas() As List(Of TemplatePackJobToPrintingStationArea)
        ' Nothing is passed instead of a new FilterArguments, so unlike
        ' TemplatePackJobToPrintingStationAreas() no default DeletedDate parameter is built for
        ' this call.
        Return Me.ListAsTemplatePackJobToPrintingStationAreas(Nothing)
    End Function

    ''' <summary>
    ''' Loads rows the same way as the IQueryable version but returns the List itself, and it also
    ''' queries SQL directly whatever the client type.
    ''' </summary>
    Private Function ListAsTemplatePackJobToPrintingStationAreas(filterArgs As IFilterArguments) As List(Of TemplatePackJobToPrintingStationArea)

        Dim oRows As New List(Of TemplatePackJobToPrintingStationArea)
        Dim myDataTable As DataTable
        Dim oRow As TemplatePackJobToPrintingStationArea

        Const sSQL As String = "" _
        & "SELECT  TemplatePackJobToPrintingStationAreaId, TemplatePackJobId, PrintingStationAreaId, DeletedDate, CreatedDateTime, " _
        & "ConcurTimeStamp " _
        & "FROM [dbo].[TemplatePackJobToPrintingStationArea]"
        Const sSQLOrderBy As String = ""
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sSQLOrderBy)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each myDataRow As DataRow In myDataTable.Rows
            oRow = New TemplatePackJobToPrintingStationArea(mSysArgs, mDbTransaction)
            oRow.OpenRecordByDataRow(myDataRow)
            oRows.Add(oRow)
        Next
        Return oRows
    End Function

    ''' <summary>
    ''' The By helpers all follow one pattern: a new filter, DeletedDate set with the &gt;=
    ''' operator, then the key field compared with =. For a deletedDate D, only rows whose
    ''' DeletedDate is on or after D match.
    ''' </summary>
    Public Function TemplatePackJobToPrintingStationAreasByTemplatePackJobId(value As Integer, deletedDate As Date) As IQueryable(Of TemplatePackJobToPrintingStationArea)
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TemplatePackJobId = value
        Return Me.TemplatePackJobToPrintingStationAreas(filterArgs)
    End Function

    ''' <summary>
    ''' Goes through ListAsDataTable, so Web and Mobile clients are served by the provider rather
    ''' than direct SQL.
    ''' </summary>
    Public Function ListAsDataTableByTemplatePackJobId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TemplatePackJobId = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Loads the matching rows as objects through the List-returning loader.
    ''' </summary>
    Public Function ListAsTemplatePackJobToPrintingStationAreasByTemplatePackJobId(value As Integer, deletedDate As Date) As List(Of TemplatePackJobToPrintingStationArea)
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TemplatePackJobId = value
        Return Me.ListAsTemplatePackJobToPrintingStationAreas(filterArgs)
    End Function

    ''' <summary>
    ''' Goes through the combo list, which uses the joined display column and has no provider
    ''' branch.
    ''' </summary>
    Public Function FetchListForComboControlByTemplatePackJobId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TemplatePackJobId = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Same pattern as the job-id helper above, keyed on PrintingStationAreaId.
    ''' </summary>
    Public Function TemplatePackJobToPrintingStationAreasByPrintingStationAreaId(value As Integer, deletedDate As Date) As IQueryable(Of TemplatePackJobToPrintingStationArea)
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId = value
        Return Me.TemplatePackJobToPrintingStationAreas(filterArgs)
    End Function

    ''' <summary>
    ''' Goes through ListAsDataTable, so Web and Mobile use the provider for this one as well.
    ''' </summary>
    Public Function ListAsDataTableByPrintingStationAreaId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Returns the matching area rows as a List of loaded objects.
    ''' </summary>
    Public Function ListAsTemplatePackJobToPrintingStationAreasByPrintingStationAreaId(value As Integer, deletedDate As Date) As List(Of TemplatePackJobToPrintingStationArea)
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId = value
        Return Me.ListAsTemplatePackJobToPrintingStationAreas(filterArgs)
    End Function

    ''' <summary>
    ''' Returns the combo list for one PrintingStationAreaId, with the DeletedDate &gt;= condition
    ''' applied.
    ''' </summary>
    Public Function FetchListForComboControlByPrintingStationAreaId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Only the DeletedDate &gt;= value condition is added beyond what the constructor sets.
    ''' </summary>
    Public Function TemplatePackJobToPrintingStationAreasByDeletedDate(value As System.DateTime) As IQueryable(Of TemplatePackJobToPrintingStationArea)
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.TemplatePackJobToPrintingStationAreas(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable form of the DeletedDate query, routed through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As System.DateTime) As DataTable
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List form of the DeletedDate query.
    ''' </summary>
    Public Function ListAsTemplatePackJobToPrintingStationAreasByDeletedDate(value As System.DateTime) As List(Of TemplatePackJobToPrintingStationArea)
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsTemplatePackJobToPrintingStationAreas(filterArgs)
    End Function

    ''' <summary>
    ''' Combo-list form of the DeletedDate query.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As System.DateTime) As DataTable
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

#Region "Record Count"
    ''' <summary>
    ''' Returns the count of the number of TemplatePackJobToPrintingStationArea classes with the corresponding TemplatePackJobId.
    ''' </summary>
    ''' <param name="value">The TemplatePackJobId to find a RecordCount of.</param>
    ''' <param name="deletedDate">DeletedDate</param>
    ''' <returns>An Integer Value.</returns>
    Public Function RecordCountByTemplatePackJobId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.TemplatePackJobId = value
        ' The base RecordCount applies the same >= DeletedDate condition, so rows whose
        ' DeletedDate is earlier than deletedDate are not counted.
        Return Me.RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Returns the count of the number of TemplatePackJobToPrintingStationArea classes with the corresponding PrintingStationAreaId.
    ''' </summary>
    ''' <param name="value">The PrintingStationAreaId to find a RecordCount of.</param>
    ''' <param name="deletedDate">DeletedDate</param>
    ''' <returns>An Integer Value.</returns>
    Public Function RecordCountByPrintingStationAreaId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PrintingStationAreaId = value
        ' Counts by area with the same DeletedDate lower bound as the job-id count.
        Return Me.RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Returns the count of the number of TemplatePackJobToPrintingStationArea classes with the corresponding DeletedDate.
    ''' </summary>
    ''' <param name="value">The DeletedDate to find a RecordCount of.</param>
    ''' <returns>An Integer Value.</returns>
    Public Function RecordCountByDeletedDate(value As System.DateTime) As Integer
        Dim filterArgs As New TemplatePackJobToPrintingStationArea.FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' Counts rows by DeletedDate alone, using the >= operator.
        Return Me.RecordCount(filterArgs)
    End Function

#End Region

#End Region

#End Region

#Region "Properties - Methods - Filter Arguments"
    ''' <summary>
    ''' Each property reads or sets one parameter keyed by TABLE_NAME and a column name. The
    ''' optional arithOperator lets callers choose the comparison in the assignment, as in
    ''' filterArgs.DeletedDate("&gt;=") = d. Reads pass 0 or Nothing to GetFilterValue as the
    ''' default.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                ' Id maps to the identity column, which is also what GetPropertysFieldName returns
                ' for ID.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "TemplatePackJobToPrintingStationAreaId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "TemplatePackJobToPrintingStationAreaId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property TemplatePackJobId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property PrintingStationAreaId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PrintingStationAreaId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PrintingStationAreaId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional arithOperator As String = "=") As System.DateTime
            Get
                Return Me.GetFilterValue(Of System.DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As System.DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from and to pair on DeletedDate in one call through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As System.DateTime, toDate As System.DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As System.DateTime
            Get
                Return Me.GetFilterValue(Of System.DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As System.DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range form for CreatedDateTime, set through the same base helper.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As System.DateTime, toDate As System.DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' IsTimeStampCurrent uses this to match the stored row version alongside Id.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property
        Public Sub New()
            ' Every new filter starts with the base default DeletedDate parameter, which is why
            ' the list, count and delete helpers all carry that condition unless it is cleared.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Column names kept as constants; Id and TemplatePackJobToPrintingStationAreaId name the same
    ''' column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "TemplatePackJobToPrintingStationAreaId"
        Public Const TemplatePackJobToPrintingStationAreaId As String = "TemplatePackJobToPrintingStationAreaId"
        Public Const TemplatePackJobId As String = "TemplatePackJobId"
        Public Const PrintingStationAreaId As String = "PrintingStationAreaId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' GetOpenRecordSelect returns this as the base select for opening a record.
        ''' </summary>
        Public Const OpenRecordSelect As String = "" _
        & "SELECT  TemplatePackJobToPrintingStationAreaId, TemplatePackJobId, PrintingStationAreaId, DeletedDate, CreatedDateTime, " _
        & "ConcurTimeStamp " _
        & "FROM [dbo].[TemplatePackJobToPrintingStationArea]"

        Public Shared Function ToArray() As String()
            ' Lists the six columns in the order mDataTableInit creates them, and both InitDataRow
            ' and GetFieldNames use it.
            Return {"TemplatePackJobToPrintingStationAreaId", "TemplatePackJobId", "PrintingStationAreaId", "DeletedDate", "CreatedDateTime", "ConcurTimeStamp"}
        End Function
    End Class

#End Region
#Region "Constructors"
    ''' <summary>
    ''' All constructors defer to the base class, which keeps the system arguments and transaction
    ''' that the database calls and the cached related objects reuse.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
#End Region

#Region "NewCommon"
    ''' <summary>
    ''' After the base setup, this sets the readable class name used in error messages and turns on
    ''' UsesDeletedDate, so the table is handled as soft-deleting.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True

    End Sub
    Public Overrides Function GetOpenRecordSelect() As String
        Return TemplatePackJobToPrintingStationArea.FieldNames.OpenRecordSelect
    End Function
#End Region
#Region "Interface Constants"
#End Region

#Region "Methods"

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Converts the current row into a dictionary of column values.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' The setter creates a row first if none exists and copies the values into it. It then
            ' works out the state: OldId takes the loaded id, mbIsNew is True only when that id is
            ' 0, and RecordIsDeleted follows DeletedDate. For id 15, OldId becomes 15 and the next
            ' save is an UPDATE targeting id 15.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow("TemplatePackJobToPrintingStationAreaId")) = 0
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory columns. The ids default to 0 and DeletedDate to EmptyDateValue, so a
    ''' fresh row reads cleanly. CreatedDateTime and ConcurTimeStamp read as DBNull until they are
    ''' set, which their getters handle.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim myColumn As DataColumn

            myColumn = New DataColumn("TemplatePackJobToPrintingStationAreaId", GetType(Integer))
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)

            myColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)

            myColumn = New DataColumn("PrintingStationAreaId", GetType(Integer))
            myColumn.DefaultValue = 0
            .Columns.Add(myColumn)

            myColumn = New DataColumn("DeletedDate", GetType(Date))
            myColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(myColumn)

            myColumn = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(myColumn)

            myColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            myColumn.DefaultValue = Nothing
            .Columns.Add(myColumn)

        End With
    End Sub
    'Find existing printing station areas based off what is specified for template graders, these will be updated to have a relationship to the generated pack jobs
    Public Function FetchListByTemplateGraderSetupId(templateGraderSetupId As Integer) As DataTable
        ' Joins the summary view to the link rows and their area names for the template pack jobs
        ' of one grader setup.
        Dim sql As String = "SELECT vw_TemplatePackJobSummary.LabelTypeDescription, vw_TemplatePackJobSummary.PackTypeCode, vw_TemplatePackJobSummary.HandlingUnitCode, " &
            "vw_TemplatePackJobSummary.ProductSizeCode, vw_TemplatePackJobSummary.ProductDescription, vw_TemplatePackJobSummary.ProductCode, " &
            "vw_TemplatePackJobSummary.TemplatePackJobId, vw_TemplatePackJobSummary.TemplateGraderSetupId, vw_TemplatePackJobSummary.GradeDescription, " &
            "vw_TemplatePackJobSummary.BrandDescription, vw_TemplatePackJobSummary.PalletiseModeDescription, TemplatePackJobToPrintingStationArea.PrintingStationAreaId, " &
            "PrintingStationArea.PrintingStationAreaName, vw_TemplatePackJobSummary.TemplatePackJobColour " &
            "FROM vw_TemplatePackJobSummary " &
            "INNER JOIN TemplatePackJobToPrintingStationArea ON vw_TemplatePackJobSummary.TemplatePackJobId = TemplatePackJobToPrintingStationArea.TemplatePackJobId " &
            "INNER JOIN PrintingStationArea ON TemplatePackJobToPrintingStationArea.PrintingStationAreaId = PrintingStationArea.PrintingStationAreaId"

        Dim parameters As New List(Of IFilterParameter)

        ' The setup id parameter has no table name. The DeletedDate parameter uses TableName and
        ' equals EmptyDateValue, so only link rows that are not soft-deleted are returned.
        parameters.Add(New FilterParameter("TemplateGraderSetupId", DbType.Int32, templateGraderSetupId))
        parameters.Add(New FilterParameter(TableName, "DeletedDate", DbType.Date, Constants.EmptyDateValue))
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(parameters)

        Try
            ' The command is built from mSysArgs and the parameter list rather than a
            ' FilterArguments, with no ORDER BY. Exceptions reach the caller unchanged.
            Using sc As DbCommand = Data.CreateCommand(mSysArgs, Me.mDbTransaction, parameters, sql, sqlWhere, String.Empty)
                Return Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, sc)
            End Using
        Catch
            Throw
        End Try
    End Function
    Public Function FetchListByTemplatePackJobId(templatePackJobId As Integer) As DataTable
        ' Same query as FetchListByTemplateGraderSetupId, filtered on one TemplatePackJobId of the
        ' view instead.
        Dim sql As String = "SELECT vw_TemplatePackJobSummary.LabelTypeDescription, vw_TemplatePackJobSummary.PackTypeCode, vw_TemplatePackJobSummary.HandlingUnitCode, " &
            "vw_TemplatePackJobSummary.ProductSizeCode, vw_TemplatePackJobSummary.ProductDescription, vw_TemplatePackJobSummary.ProductCode, " &
            "vw_TemplatePackJobSummary.TemplatePackJobId, vw_TemplatePackJobSummary.TemplateGraderSetupId, vw_TemplatePackJobSummary.GradeDescription, " &
            "vw_TemplatePackJobSummary.BrandDescription, vw_TemplatePackJobSummary.PalletiseModeDescription, TemplatePackJobToPrintingStationArea.PrintingStationAreaId, " &
            "PrintingStationArea.PrintingStationAreaName, vw_TemplatePackJobSummary.TemplatePackJobColour " &
            "FROM vw_TemplatePackJobSummary " &
            "INNER JOIN TemplatePackJobToPrintingStationArea ON vw_TemplatePackJobSummary.TemplatePackJobId = TemplatePackJobToPrintingStationArea.TemplatePackJobId " &
            "INNER JOIN PrintingStationArea ON TemplatePackJobToPrintingStationArea.PrintingStationAreaId = PrintingStationArea.PrintingStationAreaId"

        Dim parameters As New List(Of IFilterParameter)

        ' The job id is matched on the view's column, and the DeletedDate parameter again keeps
        ' only link rows with EmptyDateValue.
        parameters.Add(New FilterParameter("vw_TemplatePackJobSummary", DISPLAY_FIELDNAME, DbType.Int32, templatePackJobId))
        parameters.Add(New FilterParameter(TableName, "DeletedDate", DbType.Date, Constants.EmptyDateValue))
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(parameters)

        Try
            Using sc As DbCommand = Data.CreateCommand(mSysArgs, Me.mDbTransaction, parameters, sql, sqlWhere, String.Empty)
                Return Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, sc)
            End Using
        Catch
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Copies this row's area to a pack job. The passed instance is reset by AddNew, so its earlier
    ''' row content is lost. It then gets pjId and this PrintingStationAreaId and is saved, and a
    ''' failed save throws Exception with the result's message.
    ''' </summary>
    Public Sub CopyToNewPackJobToArea(packJobToPrintingStationArea As PackJobToPrintingStationArea, pjId As Integer)
        With packJobToPrintingStationArea
            .AddNew()
            .PackJobId = pjId
            .PrintingStationAreaId = Me.PrintingStationAreaId
            Dim imr As IMethodResult = .SaveRecord()
            If imr.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(imr.ErrorMessage)
            End If
        End With
    End Sub

#End Region

End Class
