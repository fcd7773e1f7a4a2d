' Maps one row of the sales invoice file table onto a business object whose values live in a
' single DataRow, and holds the SQL to open, list, save, validate, delete and reactivate those
' rows. The save, delete and list operations first check the client type. For API and Windows
' clients, DalvaVanProvider does the work. For any other client, this class builds parameterised
' SQL and runs it through the base class helpers. A save by those other clients runs
' ValidateRecord, then the database uniqueness and timestamp checks, then an INSERT or a
' timestamp-guarded UPDATE, and finally copies the new key and timestamp back into the row. The
' nested FilterArguments class builds the WHERE conditions for every lookup, and FieldNames
' supplies the column names shared by the data table, the SQL text and the filters.
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports System.Text
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

''' <summary>
''' Data object for one row of [dbo].[SalesInvoiceFile], held in mDataRow. API and WindowsClient
''' callers go through DalvaVanProvider; every other client type runs the SQL built here
''' directly.
''' </summary>
<DataContract>
Public Class SalesInvoiceFile
    Inherits BaseBusinessClass


    ''' <summary>
    ''' Empty constructor; VB still calls the base class's parameterless constructor implicitly, so
    ''' any base setup happens there rather than here.
    ''' </summary>
    Sub New()

    End Sub

    Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Passing a transaction lets this object's commands, and the helper objects it creates with
    ''' mDbTransaction (import format, invoice lines, list results), run inside that same
    ''' transaction.
    ''' </summary>
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Override this routine in business object when additional setup beyond the scope of the data table is required.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Base setup runs first, then the class sets its readable name, which the delete and open
        ' error messages insert through ClassNameAsWords.
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        'always allow deleted records
        UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' Display, find and uniqueness column; FieldNames.FileName is defined as this same constant,
    ''' so the column name used in SQL and in the row cannot drift apart.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FileName"
    Public Const ClassNameToText As String = "Sales Invoice File"
    ''' <summary>
    ''' Bracketed, schema-qualified table name that is concatenated into every SQL string here and
    ''' also used as the table key for filter parameters.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[SalesInvoiceFile]"

    ''' <summary>
    ''' Cache behind the SalesInvoiceFileImportFormat property; it is reloaded whenever its ID stops
    ''' matching SalesInvoiceFileImportFormatId.
    ''' </summary>
    Private _salesInvoiceFileImportFormat As SalesInvoiceFileImportFormat

    ''' <summary>
    ''' Set True when skipping the database check for uniqueness
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added as a validation error on the ConcurTimeStamp field when IsTimeStampCurrent reports
    ''' that the stored row no longer carries the timestamp this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Default list query for ListAsDataTable; the alias gives callers a "File Name" column, and
    ''' LIST_SQL_ORDER_BY is appended after the WHERE text so rows come back sorted by name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SalesInvoiceFileId, FileName As [File Name] FROM [dbo].[SalesInvoiceFile]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FileName"

    ''' <summary>
    ''' Base-class code asks for a filter through this, so it gets this class's FilterArguments with
    ''' the default deleted-date parameter already added by its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New SalesInvoiceFile.FilterArguments()
    End Function
    ''' <summary>
    ''' Translates a property's member name into its database column for filter expressions; for
    ''' example a member named "ID" maps to "SalesInvoiceFileId". Any name outside the seven cases,
    ''' such as "SalesInvoiceFileImportFormat" or "SalesInvoiceFileLines", throws
    ''' NotSupportedException rather than producing SQL for a column that does not exist.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Dim fieldName As String

        Dim name As String
        name = m.Name
        Select Case name
            Case "ID"
                fieldName = FieldNames.SalesInvoiceFileId
            Case "FileName"
                fieldName = DISPLAY_FIELDNAME
            Case "ImportDate"
                fieldName = "ImportDate"
            Case "DeletedDate"
                fieldName = "DeletedDate"
            Case "CreatedDateTime"
                fieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                fieldName = "ConcurTimeStamp"
            Case "SalesInvoiceFileImportFormatId"
                fieldName = "SalesInvoiceFileImportFormatId"
            Case Else
                Throw New NotSupportedException("Using the property '" & name & "' in filter expressions is not supported.")
        End Select

        Return fieldName

    End Function


    ''' <summary>
    ''' Reports to the base class that the generic UI is not enabled for this object.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' The description is built from FileName alone, so ToString and UniqueDescription both return
    ''' the stored file name, such as "invoices.csv".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim value As New StringBuilder()
            If value.Length > 0 Then
                value.Append(", ")
            End If
            value.Append(FileName)

            Return value.ToString

        End Get
    End Property

    ''' <summary>
    ''' Find, display and value members pair the key column with FileName, so lookup lists show
    ''' names while returning IDs.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.SalesInvoiceFileId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.SalesInvoiceFileId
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
    ''' A row whose key is DBNull reports 0. OpenRecord and DeleteRecord treat 0 as "no record
    ''' chosen", and the update filters treat ID 0 as a new record.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.SalesInvoiceFileId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.SalesInvoiceFileId)
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull both store DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.SalesInvoiceFileId) = DBNull.Value
            Else
                mDataRow(FieldNames.SalesInvoiceFileId) = value
            End If
        End Set
    End Property


    <System.ComponentModel.DisplayName("File Name"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <StringLength(100)>
    <Required(ErrorMessage:="File Name is required")>
    Public Property FileName() As String
        Get
            ' CStr fails on DBNull; fresh rows start with the column default of an empty string,
            ' so a new object can be read before a name is set.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' Surrounding spaces are removed before storage, so "  a.csv " is saved, validated and
            ' checked for uniqueness as "a.csv". VB's Trim turns Nothing into an empty string,
            ' which ValidateRecord then rejects as missing.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Import Date"), RadPropertyKey(TABLE_NAME, FieldNames.ImportDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Import Date is required")>
    Public Property ImportDate() As Date
        Get
            ' New rows default to Constants.EmptyDateValue, which ValidateRecord reports as
            ' "Import Date must be specified".
            Return CDate(mDataRow(FieldNames.ImportDate))
        End Get
        Set(ByVal value As Date)
            mDataRow(FieldNames.ImportDate) = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' A Date of Nothing (the default Date value) is turned into EmptyDateValue, so both
            ' mean "not deleted". RecordIsDeleted is set from the same comparison before the row
            ' changes, so the flag and the column always agree after a set.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            RecordIsDeleted = Not (value = Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' Returns the default Date when the row holds DBNull. AddNew fills this with the local
            ' time, but the INSERT does not send the column, so after a save the row still shows
            ' the local value rather than anything read back.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    <System.ComponentModel.DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing for a row never saved. For updates this value is sent as the
            ' expected timestamp, and a successful save overwrites it with the one the database
            ' returns.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Import Format"), RadPropertyKey(TABLE_NAME, FieldNames.SalesInvoiceFileImportFormatId)>
    <Required(ErrorMessage:="Import Format is required")>
    <UIHint("DDLSalesInvoiceFileImportFormats")>
    <RadListFilter(True, 0)>
    Public Property SalesInvoiceFileImportFormatId() As Integer

        Get
            ' Defaults to 0 on a new row, which ValidateRecord reports as a missing import format;
            ' the value -1 makes the SalesInvoiceFileImportFormat property start a blank format
            ' record.
            Return CInt(mDataRow(FieldNames.SalesInvoiceFileImportFormatId))
        End Get

        Set(ByVal value As Integer)
            mDataRow(FieldNames.SalesInvoiceFileImportFormatId) = value
        End Set

    End Property


    ''' <summary>
    ''' Automatically open SalesInvoiceFileImportFormatId when requested
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SalesInvoiceFileImportFormat() As SalesInvoiceFileImportFormat
        Get
            ' The first read creates a blank format object that shares this object's arguments and
            ' transaction; later reads reuse it and reload only when its ID differs from the
            ' foreign key. For example, changing SalesInvoiceFileImportFormatId from 5 to 7 makes
            ' the next read open record 7.
            If _salesInvoiceFileImportFormat Is Nothing Then
                _salesInvoiceFileImportFormat = New SalesInvoiceFileImportFormat(mSysArgs, mDbTransaction)
                _salesInvoiceFileImportFormat.AddNew()
            End If

            With _salesInvoiceFileImportFormat
                If CInt(.ID) <> SalesInvoiceFileImportFormatId Then
                    ' -1 gives a blank new format record instead of a database lookup.
                    If SalesInvoiceFileImportFormatId = -1 Then
                        .AddNew()
                    Else
                        Dim objectResult As IMethodResult
                        objectResult = .OpenRecord(SalesInvoiceFileImportFormatId)
                        If objectResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing, so the next read builds a new
                            ' object instead of returning the one whose open failed.
                            _salesInvoiceFileImportFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objectResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _salesInvoiceFileImportFormat
        End Get
    End Property
    Public ReadOnly Property SalesInvoiceFileLines() As List(Of SalesInvoiceFileLine)
        Get
            ' Not cached: each read creates a SalesInvoiceFileLine helper and queries again,
            ' passing this file's ID and CreatedDateTime; an unsaved file has ID 0.
            Dim salesInvoiceFileLine As New SalesInvoiceFileLine(mSysArgs, mDbTransaction)
            Return salesInvoiceFileLine.ListAsSalesInvoiceFileLinesBySalesInvoiceFileId(CInt(Me.ID), Me.CreatedDateTime)
        End Get
    End Property


    ''' <summary>
    ''' Clear object for new data entry
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        ' Resets to a new, undeleted record on a fresh row of column defaults; OldId 0 means there
        ' is no existing row to update. CreatedDateTime gets the local time and DeletedDate the
        ' empty marker, so the new record is not treated as deleted.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()                'create current data row
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Keeps every copied value but zeroes the key and marks the object new, so the next
        ' SaveRecord inserts a copy. ValidateRecordUsingDatabase looks for the same FileName under
        ' any other ID, so the copy fails validation unless its FileName is changed first.
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.SalesInvoiceFileId) = 0
    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means no record. Any other value goes through CInt, so a non-numeric value throws
    ''' instead of returning False. Clearing the filter first leaves the lookup by ID alone.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New SalesInvoiceFile.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A second SalesInvoiceFile is built only to borrow a blank row from its data table; the
        ' base overload then fills dataRow using the listed columns.
        Dim datatable As New SalesInvoiceFile(mSysArgs, mDbTransaction)
        InitDataRow(dataRow, datatable.mDataTable.NewRow(), FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Delegates to the base generic lookup, asking for the key as an Integer.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    ''' <summary>
    ''' Opens record for data entry using the ID field
    ''' </summary>
    ''' <returns>True / False depending upon results</returns>
    ''' <param name="value">Integer</param>
    ''' <remarks>Used when user has selected record for data entry</remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' CInt(Nothing) is 0, so a missing ID, Nothing and 0 all return an error result before any
        ' query runs.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ErrorMessage, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New SalesInvoiceFile.FilterArguments()
        With filterArgs
            ' Clearing removes the default deleted-date condition, so the filter matches by ID
            ' alone and deleted records can be opened too, which ReActivateRecord relies on.
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens record in data access layer for data entry using the FileName fields
    ''' </summary>
    ''' <returns>True / False depending upon results</returns>
    ''' <remarks>Used when user has selected record for data entry</remarks>
    Public Overloads Function OpenRecordByFileName(ByVal fileName As String) As IMethodResult

        ' The name is not trimmed here, while stored names are trimmed by the FileName setter, so
        ' a search for " a.csv" is compared as given. Clearing drops the deleted-date condition,
        ' so deleted files match as well.
        Dim filterArgs As New SalesInvoiceFile.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .FileName("=") = fileName
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    '''  Returns True if a record exists with the specified FileName field values
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function RecordExistsForFileName(ByVal fileName As String) As Boolean

        ' Same filter as OpenRecordByFileName, but it only reports whether a match exists, deleted
        ' records included.
        Dim filterArgs As New SalesInvoiceFile.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .FileName("=") = fileName
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Saves the record data currently held in memory to the database
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        ' The action is fixed before saving, because mbIsNew is reset after a successful insert;
        ' the audit and broadcast then report Add for inserts and Change for updates.
        Dim saveResult As IMethodResult = New MethodResult
        Dim softAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            softAction = IObjectEvents.zalbeRexAction.Add
        Else
            softAction = IObjectEvents.zalbeRexAction.Change
        End If

        Dim results As List(Of IValidateRecordResult)
        ' API and WindowsClient callers hand the whole save to DalvaVanProvider. Validation,
        ' the concurrency check and auditing in the Case Else branch run only for other client
        ' types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.API, ISystemArguments.ClientTypeIndex.WindowsClient
                Dim iresult As New MethodResult
                ' For these clients the provider does the whole save and fills the error message;
                ' no local validation, timestamp check or row update happens, and events are
                ' broadcast only when the provider reports success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, iresult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(softAction, ID)
                    End If
                    iresult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    iresult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return iresult

            Case Else

                ' Cleared at the start so that, after this call, it is True only when this save
                ' hit a concurrency conflict.
                Me.ReOpenRequired = False

                'Retrieve errors in current record data
                results = ValidateRecord()
                ' Test errors against database
                ValidateRecordUsingDatabase(results)

                ' Any validation or database-check error stops the save and returns every message
                ' together; an empty FileName plus a zero import format, for example, gives two
                ' results.
                If results.Count > 0 Then
                    Return New MethodResult(results)
                End If

                'Get out if nothing has changed
                If Not HasChanges() Then
                    ' Validation runs even when nothing changed, so the uniqueness and timestamp
                    ' queries run before this early success is returned.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                Try

                    Dim dbCommandWrap As System.Data.Common.DbCommand
                    dbCommandWrap = SaveRecordDbCommandCreate(mDb, mbIsNew)    'create dbCommand and populate with values to be inserted / updated
                    ' Zero rows affected means the UPDATE's WHERE matched nothing: the stored
                    ' timestamp no longer equals ConcurTimeStamp, or the row is gone.
                    ' ReOpenRequired tells the caller to reload before trying again.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommandWrap) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If
                    If mbIsNew Then
                        ' Only inserts need the new identity, which is read from the ReturnId
                        ' output parameter that SCOPE_IDENTITY() filled.
                        mDataRow(FieldNames.SalesInvoiceFileId) = CInt(mDb.GetParameterValue(dbCommandWrap, "ReturnId"))
                    End If
                    If "ConcurTimeStamp".Length > 0 Then
                        ' The literal is non-empty, so the new timestamp returned by the command
                        ' is always copied into the row, and the next update checks against it.
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommandWrap, "ConcurTimeStamp")
                    End If

                    SaveRecordAudit(softAction)

                    ' Makes the saved values the row's baseline, so the row no longer shows them
                    ' as pending changes.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(softAction, ID)
                    End If

                    ' OldId becomes the key that the next UPDATE uses for WhereId and that the
                    ' timestamp check uses, so it has to follow a successful save; an exception or
                    ' early return leaves OldId and mbIsNew as they were.
                    OldId = ID
                    mbIsNew = False

                    saveResult.Result = IMethodResult.MethodResultStatus.Successful

                Catch ex As Exception
                    ' Any exception, SQL errors included, comes back as a failed result with this
                    ' message rather than being thrown to the caller.
                    saveResult = New MethodResult("Error Saving Sales Invoice File", ex)
                End Try

                Return saveResult

        End Select

    End Function

    ''' <summary>
    ''' Saves the data that controls which checkbox adornents are lit.
    ''' </summary>
    ''' <param name="datObject"></param>
    ''' <param name="parentObjectTypeName"></param>
    ''' <param name="parentId"></param>
    ''' <param name="checkedValues"></param>
    ''' <param name="unCheckedValues"></param>
    ''' <param name="optionalArgument"></param>
    ''' <returns></returns>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        ' API and Windows clients hand both ID lists to the provider; other client types process
        ' them here one ID at a time.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.API, ISystemArguments.ClientTypeIndex.WindowsClient
                Dim iresult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, iresult.ErrorMessage) Then
                    iresult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    iresult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return iresult

            Case Else

                Dim fieldMappingId As Integer = CInt(parentId)

                Dim filterargs As New SalesInvoiceFile.FilterArguments()
                Dim recordId As Integer
                With filterargs

                    For c As Integer = 0 To checkedValues.Length - 1
                        recordId = CInt(checkedValues(c))

                        .ClearFilterParameters()

                        If Not Me.RecordExists(filterargs) Then
                            Me.AddNew()
                            Dim result As IMethodResult = Me.SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next

                    ' Each unchecked ID that still exists is deleted with EnforceDelete set, and
                    ' the first failed delete ends the loop and is returned. IDs that are already
                    ' absent are skipped, and EnforceDelete stays True on this object after the
                    ' call.
                    For c As Integer = 0 To unCheckedValues.Length - 1
                        recordId = CInt(unCheckedValues(c))
                        .ClearFilterParameters()
                        .Id("=") = recordId
                        If Me.RecordExists(filterargs) Then
                            Me.EnforceDelete = True
                            Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(filterargs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Generates the database command object for insert and update operations
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="bIsInsert"></param>
    ''' <returns></returns>
    ''' <remarks>Insert, Update and Linked Updates will overide if necessary</remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' INSERT or UPDATE is chosen from mbIsNew, while bIsInsert only decides how the timestamp
        ' parameter is set up; SaveRecord passes mbIsNew for both, so the two agree.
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
    ''' Creates the insert query using a stringbuilder
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand

        Dim sql As New System.Text.StringBuilder
        ' Only FileName, ImportDate, DeletedDate and the format ID are inserted; the key and the
        ' timestamp come back from the database.
        sql.Append("INSERT INTO " & TABLE_NAME & "(")
        sql.Append(FieldNames.FileName)
        sql.Append(", " & FieldNames.ImportDate)
        sql.Append(", " & FieldNames.DeletedDate)
        sql.Append(", " & FieldNames.SalesInvoiceFileImportFormatId)

        sql.Append(") VALUES(")
        sql.Append(" @" & FieldNames.FileName)
        sql.Append(", @" & FieldNames.ImportDate)
        sql.Append(", @" & FieldNames.DeletedDate)
        sql.Append(", @" & FieldNames.SalesInvoiceFileImportFormatId)

        'if there is a concur timestamp..
        sql.Append("); SELECT @" & "ReturnId" & " = SCOPE_IDENTITY()" & ", @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE " & FieldNames.Id & "= SCOPE_IDENTITY()")
        ' The trailing SELECT in the same batch reads the new row, found by SCOPE_IDENTITY(), into
        ' the output parameters, so SaveRecord gets the new ID and timestamp without a second
        ' query.
        myDbCommand = myDb.GetSqlStringCommand(sql.ToString)


        Return myDbCommand
    End Function

    ''' <summary>
    ''' Creates the update query using a stringbuilder
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        Dim sql As New System.Text.StringBuilder

        sql.Append("UPDATE " & TABLE_NAME & " SET ")
        ' The SET text comes from the base helper SaveRecordUpdateSQLGet, and its values are bound
        ' by SaveRecordDbCommandCreateAddParameters.
        sql.Append(SaveRecordUpdateSQLGet())


        ' The timestamp in the WHERE makes the UPDATE match nothing when another user saved first.
        ' The row's timestamp has then moved on, zero rows are affected and SaveRecord returns
        ' ConcurrencyError.
        sql.Append(" WHERE " & FieldNames.Id & " = @" & "WhereId" & " AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)

        ' Returns the unchanged key and the row's new timestamp through the output parameters.
        sql.Append("; SELECT @" & "ReturnId" & "=@WhereId" & ", @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE " & FieldNames.Id & "=@WhereId")
        myDbCommand = myDb.GetSqlStringCommand(sql.ToString)

        ' The key comes from OldId, the ID the record had when it was opened or last saved, not
        ' from the current ID column.
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)


        Return myDbCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        'INSERT, UPDATE & LINKED UPDATES
        myDb.AddInParameter(myDbCommand, FieldNames.FileName, System.Data.DbType.String, FileName)
        ' Values are read through the properties, so FileName is sent trimmed and DeletedDate
        ' carries EmptyDateValue for an active record.
        myDb.AddInParameter(myDbCommand, FieldNames.ImportDate, System.Data.DbType.DateTime, ImportDate)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, System.Data.DbType.DateTime, DeletedDate)

        myDb.AddInParameter(myDbCommand, FieldNames.SalesInvoiceFileImportFormatId, System.Data.DbType.Int32, Me.SalesInvoiceFileImportFormatId)

        ' The timestamp parameter is added through SqlCommand, so the cast needs the database to
        ' create SqlClient commands. For inserts it is output only; for updates it carries the
        ' expected timestamp in and the new one out.
        Dim parameterTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            parameterTimeStamp.Direction = ParameterDirection.Output
        Else
            parameterTimeStamp.Direction = ParameterDirection.InputOutput
            parameterTimeStamp.Value = ConcurTimeStamp
        End If
        'add parameters for return values
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks in-memory values only and returns an empty list when they are valid. IsNullOrEmpty
    ''' does not catch a name of spaces, but the FileName setter trims such a value to empty first.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim results As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.FileName) Then
            results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "File Name must be specified."))
        End If
        If Me.ImportDate = Constants.EmptyDateValue Then
            results.Add(New ValidateRecordResult("ImportDate", "Import Date must be specified."))
        End If
        ' 0 is the column default, so a record whose format was never set fails here.
        If Me.SalesInvoiceFileImportFormatId = 0 Then
            results.Add(New ValidateRecordResult("SalesInvoiceFileImportFormatId", "Import Format must be specified."))
        End If

        Return results

    End Function
    ''' <summary>
    ''' Performs database validation for record
    ''' </summary>
    ''' <param name="errors">List(Of ValidateRecordResult)</param>
    ''' <remarks>Updates error list where database checks invalidate data</remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        'Check if record already exists
        Dim filterArgs As New SalesInvoiceFile.FilterArguments()

        With filterArgs

            ' Clearing drops the default deleted-date condition, so deleted records also count as
            ' duplicates, which is why the message suggests reactivating one. The Id <> condition
            ' excludes this record itself; a new record has ID 0, so every row with the same name
            ' counts.
            .ClearFilterParameters()
            .FileName("=") = FileName
            .Id("<>") = CInt(ID)

            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this File Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

            'Check if concurrency error
            If Not IsTimeStampCurrent() Then
                ' A stale timestamp is reported as a validation error before the UPDATE runs; the
                ' UPDATE's own WHERE still checks again in case a change lands between the two.
                errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
            End If

        End With

    End Sub

    ''' <summary>
    ''' Compares the object's current ConcurrTimestamp against the data record 
    ''' </summary>        
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is non-empty, so a filter on OldId and the held timestamp is always built,
        ' and the base overload decides whether a row still matches both.
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim filterArgs As New SalesInvoiceFile.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(OldId)
                .ConcurTimeStamp("=") = ConcurTimeStamp
                Return IsTimeStampCurrent(filterArgs)
            End With
        End If

    End Function

    ''' <summary>
    ''' Deletes a record. Override from data object using the object's FindKey value
    ''' </summary>
    ''' <param name="value">Integer: ID Value</param>
    ''' <param name="broadCastEvents">true: Broadcast object events, false: Suppress notification</param>
    ''' <param name="ignoreWarnings"> </param>
    ''' <returns></returns>
    ''' <remarks>Will fail if child records exist, and on unexpected database errors</remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' An ID of 0 means no record was chosen, so an error is returned before any database work.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ErrorMessage, "Unable to delete " & Me.ClassNameAsWords & " & record where SalesInvoiceFileId has not been specified.")
        End If
        Dim deleteResult As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.API, ISystemArguments.ClientTypeIndex.WindowsClient
                deleteResult = New MethodResult
                ' For provider clients, the provider handles the delete, the warnings and
                ' EnforceDelete; events are sent only when it reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, deleteResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    deleteResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    deleteResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return deleteResult

            Case Else


                Try

                    ' Opening loads the record into this object, and the DeletedDate test below
                    ' reads the loaded values.
                    deleteResult = OpenRecord(value)

                    'If already deleted then we are done!
                    If deleteResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        ' When the open succeeded, the stored DeletedDate is before the server's
                        ' date and EnforceDelete is off, the record is treated as already deleted
                        ' and nothing else runs.
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return deleteResult
                    End If
                    ' DeleteRecordOK is called with ignoreWarnings True, so only hard errors such
                    ' as linked invoice lines stop the delete; the caller's ignoreWarnings is
                    ' passed to DeleteChildren instead.
                    deleteResult = DeleteRecordOK(value, True)
                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return deleteResult
                    End If
                    'cascade delete children method will automatically open children.. they can not open self
                    deleteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                    If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return deleteResult
                    End If

                    ' The delete statement comes from CreateDeleteDbCommand with a filter on this
                    ' ID alone, and its rows-affected count is not checked.
                    Dim filterArgs As New SalesInvoiceFile.FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    Using dbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)

                    End Using

                    ' The in-memory flag is set only after the command has run; the audit and the
                    ' optional broadcast follow.
                    Me.RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch ex As Exception

                    ' SQL Server error 547 is a constraint conflict, such as other rows still
                    ' referring to this one; it is turned into the foreign-key message from
                    ' CoreApplication.
                    If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If

                    Return New MethodResult("Error Deleting 'Sales Invoice File' Record: " & ex.Message, ex)

                End Try

        End Select

    End Function

    ''' <summary>
    ''' Checks if anything other than child records prevent the client record being deleted
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as ErrorMessage, so each branch has to set Successful explicitly.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.ErrorMessage)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.API, ISystemArguments.ClientTypeIndex.WindowsClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.ErrorMessage
                End If
                Return result

            Case Else
                Dim own As String = Me.ClassNameAsWords
                Dim chc As SalesInvoiceFileLine
                Dim count As Integer
                chc = New SalesInvoiceFileLine(Me.mSysArgs, Me.mDbTransaction)
                ' Counts the lines tied to this file, passing the current local time as the date
                ' argument. Three lines, for example, add "Sales Invoice File is currently
                ' assigned to 3 … record(s), cannot delete" and the delete is refused.
                count = chc.RecordCountBySalesInvoiceFileId(CInt(value), Date.Now)
                If count > 0 Then
                    result.ErrorMessage &= own & " is currently assigned to " & count & " " & chc.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                Else
                    ' With no errors, ignoreWarnings gives a new success result. Otherwise success
                    ' is returned unless a warning message exists, and nothing in this branch sets
                    ' one, so both paths end in success.
                    If ignoreWarnings Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    Else
                        If Len(result.WarningMessage) > 0 Then
                            Return result
                        Else
                            result.Result = IMethodResult.MethodResultStatus.Successful
                            Return result
                        End If
                    End If
                End If

        End Select

    End Function

    ''' <summary>
    ''' Deletes records by their ids, override if necessary
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base routine is given a new SalesInvoiceFile built from the system arguments to
        ' carry out the delete for each ID.
        Return DeleteRecordsByIds(New SalesInvoiceFile(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter keeps only the constructor's default deleted-date parameter; events are not
        ' broadcast and warnings are not ignored.
        Dim filterArgs As New SalesInvoiceFile.FilterArguments()

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            ' No child rows are deleted here. Linked SalesInvoiceFileLine rows are caught earlier
            ' by DeleteRecordOK, which refuses the delete.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Sales Invoice File", ex)
        End Try

    End Function

    ''' <summary>
    ''' Generic routine used for deletes where a filter is defined, when EnforceDelete is true the deleted date filter parameter is cleared
    ''' </summary>
    Private Function GetDeleteFilterArguments() As SalesInvoiceFile.FilterArguments
        ' Without EnforceDelete the default deleted-date condition stays, so filtered deletes only
        ' reach rows passing it. With EnforceDelete the filter is cleared, so deleted rows match
        ' too.
        Dim filterargs As New SalesInvoiceFile.FilterArguments()
        If Me.EnforceDelete Then filterargs.ClearFilterParameters()
        Return filterargs
    End Function
    Public Function DeleteRecordsBySalesInvoiceFileImportFormatId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes every sales invoice file using the given import format through the base filtered
        ' delete.
        Dim filterArgs As SalesInvoiceFile.FilterArguments = Me.GetDeleteFilterArguments()
        filterArgs.SalesInvoiceFileImportFormatId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function



    Public Overrides Sub ReActivateRecord(value As Object)

        'Leave now if undelete is not applicable for this class
        If "DeletedDate".Length = 0 Then Exit Sub

        ' A separate instance reopens and saves the record, so this object's own row is left as it
        ' was. The literal test above never exits because the text is non-empty.
        Dim obj As New SalesInvoiceFile(mSysArgs, mDbTransaction)

        Dim result As IMethodResult = obj.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ' Captured before the date is cleared: one minute before the deletion time, so a file
        ' deleted at 10:30 gives 10:29. That cut-off is passed on to pick the lines to reactivate.
        Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)

        ' Setting EmptyDateValue through the property also clears RecordIsDeleted. A failed open
        ' or save throws InvalidOperationException with the result's message before any line is
        ' touched.
        obj.DeletedDate = Constants.EmptyDateValue
        result = obj.SaveRecord()

        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        Dim salesInvoiceFileLine As New SalesInvoiceFileLine(mSysArgs, mDbTransaction)
        ' Lists the file's lines with the given date as the date argument and reactivates each
        ' through its own ReActivateRecord; the helper variable is reused as the loop variable.
        Dim lst As List(Of SalesInvoiceFileLine) = salesInvoiceFileLine.ListAsSalesInvoiceFileLinesBySalesInvoiceFileId(CInt(value), originalDeletedDate)
        For Each salesInvoiceFileLine In lst
            salesInvoiceFileLine.ReActivateRecord(salesInvoiceFileLine.ID)
        Next

    End Sub

#Region " List "

    ''' <summary>
    ''' A new filter carries the default deleted-date parameter, so this lists what that default
    ''' condition allows.
    ''' </summary>
    Public Function SalesInvoiceFiles() As IQueryable(Of SalesInvoiceFile)
        Return SalesInvoiceFiles(New SalesInvoiceFile.FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the full-column SELECT and wraps each row in its own SalesInvoiceFile through
    ''' OpenRecordByDataRow. The result is an in-memory queryable, so later LINQ operators run over
    ''' the array, not in SQL. No ORDER BY is given, so rows come in the database's order.
    ''' </summary>
    Private Function SalesInvoiceFiles(ByVal filterArgs As IFilterArguments) As IQueryable(Of SalesInvoiceFile)
        Dim arrObjects As New List(Of SalesInvoiceFile)
        Dim querySql As String = "SELECT  SalesInvoiceFileId, FileName, ImportDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, SalesInvoiceFileImportFormatId FROM " & TABLE_NAME
        Dim orderBy As String = String.Empty
        Dim datTable As System.Data.DataTable
        Using dbComm As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, querySql, orderBy)  'creates parameterised sql
            datTable = ExecuteDatatable(mSysArgs, mDbTransaction, dbComm)
        End Using


        Dim rResult As SalesInvoiceFile
        For Each datRow As System.Data.DataRow In datTable.Rows
            rResult = New SalesInvoiceFile(mSysArgs, mDbTransaction)
            rResult.OpenRecordByDataRow(datRow)
            arrObjects.Add(rResult)
        Next

        Return arrObjects.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New SalesInvoiceFile.FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported; any other value throws
    ''' NotImplementedException. The WHERE text comes from the filter, and LIST_SQL returns just the
    ''' ID and file name, sorted by name.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.API, ISystemArguments.ClientTypeIndex.WindowsClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim selectCoreSql As String
                Dim orderBySql As String
                Dim groupBySql As String
                Dim listType As String
                Dim whereSql As String

                listType = filterArgs.OptionalStringArgument
                Select Case listType
                    Case ""
                        selectCoreSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""

                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                'default where clause created according to filters set
                whereSql = CreateWhereFromArrayList(filterArgs)

                Using dbComm As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectCoreSql, whereSql, orderBySql, groupBySql)
                    Return ExecuteDatatable(mSysArgs, mDbTransaction, dbComm)
                End Using
        End Select

    End Function
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New SalesInvoiceFile.FilterArguments)
    End Function
    ''' <summary>
    ''' Returns ID and File Name columns sorted by name in ascending order, with the WHERE built
    ''' from the filter; a non-empty OptionalStringArgument throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim selectSQL As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim listType As String

        listType = filterArgs.OptionalStringArgument
        Select Case listType
            Case ""
                groupBySql = ""
                orderBySql = ""
                selectSQL = "SELECT " & " [dbo].[SalesInvoiceFile].SalesInvoiceFileId As [ID], [dbo].[SalesInvoiceFile].FileName AS [File Name]" & " FROM " & TABLE_NAME
                orderBySql = " ORDER BY [dbo].[SalesInvoiceFile].FileName ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSQL As String = CreateWhereFromArrayList(filterArgs) 'default where clause created according to filters set

        Return FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderBySql, groupBySql)


    End Function
    ''' <summary>
    ''' Tests whether row duplicates another row of datTable on FileName, after GetMappedFieldNames
    ''' translates that name into the table's own column name.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fieldNames() As String = {DISPLAY_FIELDNAME}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY, so rows come in the database's order.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Nothing becomes a default filter, so the deleted-date parameter applies. The INNER JOIN
    ''' returns only files whose format ID matches a SalesInvoiceFileImportFormat row and adds that
    ''' format's code as the Import Format column.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' the order by object can be overriden in client solutions application by inheriting from this
        If filterArgs Is Nothing Then filterArgs = New SalesInvoiceFile.FilterArguments
        Dim selectSql As String
        Dim groupbySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT [dbo].[SalesInvoiceFile].SalesInvoiceFileId AS [ID], [dbo].[SalesInvoiceFile].FileName AS [File Name], [dbo].[SalesInvoiceFile].ImportDate AS [Import Date], [dbo].[SalesInvoiceFile].DeletedDate AS [Deleted Date], [dbo].[SalesInvoiceFile].ConcurTimeStamp AS [Concur Time Stamp], dbo.SalesInvoiceFileImportFormat.SalesInvoiceFileImportFormatId, dbo.SalesInvoiceFileImportFormat.SalesInvoiceFileImportFormatCode AS [Import Format] FROM " & SalesInvoiceFile.TABLE_NAME & "  INNER JOIN dbo.SalesInvoiceFileImportFormat ON [dbo].[SalesInvoiceFile].[SalesInvoiceFileImportFormatId] = dbo.SalesInvoiceFileImportFormat.[SalesInvoiceFileImportFormatId]"
                groupbySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs) 'default where clause created according to filters set
        Return Me.FetchList(filterArgs, selectSql, whereSQL, orderBySql, groupbySql)
    End Function

    ''' <summary>
    ''' Calls a complex fetch routine in the data provider
    ''' </summary>
    ''' <param name="fetchName">Name of fetch</param>
    ''' <param name="filterArgs">Filter arguments</param>
    ''' <returns>DataSet</returns>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        ' Non-provider clients have no named fetches: every fetchName throws
        ' NotImplementedException, naming the fetch and the type.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.API, ISystemArguments.ClientTypeIndex.WindowsClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select

        End Select


    End Function

    ''' <summary>
    ''' Performs a client-side method, when not implemented an exception is thrown
    ''' </summary>
    ''' <param name="methodName">Name of method to execute</param>
    ''' <param name="szData">Expects serialised string data which can be deserialised and user for the fetch, optional error message parameter</param>
    ''' <returns>Serialised object data</returns>
    ''' <remarks>use overload for data deserialisation</remarks>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        ' Non-provider clients support no named methods: errmsg is set and False is returned,
        ' without throwing.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.API, ISystemArguments.ClientTypeIndex.WindowsClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else


                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select

        End Select

    End Function

    ''' <summary>
    ''' The DataSet overload follows the same rule: provider clients delegate, and every other
    ''' client gets False with an error message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.API, ISystemArguments.ClientTypeIndex.WindowsClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else


                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select

        End Select

    End Function

    ''' <summary>
    ''' Passes Nothing as the filter, whereas SalesInvoiceFiles() passes a new FilterArguments
    ''' carrying its deleted-date parameter.
    ''' </summary>
    Public Function ListAsSalesInvoiceFiles() As List(Of SalesInvoiceFile)
        Return ListAsSalesInvoiceFiles(Nothing)
    End Function


    ''' <summary>
    ''' Same query and row-to-object mapping as the queryable SalesInvoiceFiles, but it returns the
    ''' List itself.
    ''' </summary>
    Private Function ListAsSalesInvoiceFiles(ByVal filterArgs As IFilterArguments) As List(Of SalesInvoiceFile)
        Dim arrObjects As New List(Of SalesInvoiceFile)
        Dim querySql As String = "SELECT  SalesInvoiceFileId, FileName, ImportDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, SalesInvoiceFileImportFormatId FROM " & TABLE_NAME
        Dim orderBy As String = String.Empty
        Dim datTable As System.Data.DataTable
        Using dbComm As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, querySql, orderBy)  'creates parameterised sql
            datTable = ExecuteDatatable(mSysArgs, mDbTransaction, dbComm)
        End Using

        Dim rResult As SalesInvoiceFile
        For Each datRow As System.Data.DataRow In datTable.Rows
            rResult = New SalesInvoiceFile(mSysArgs, mDbTransaction)
            rResult.OpenRecordByDataRow(datRow)
            arrObjects.Add(rResult)
        Next

        Return arrObjects

    End Function

    ''' <summary>
    ''' Objects are built from the rows that the base FetchListWithProperties returns for the named
    ''' properties, one SalesInvoiceFile per row.
    ''' </summary>
    Public Function ListAsSalesInvoiceFilesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of SalesInvoiceFile)

        Dim arrObjects As New List(Of SalesInvoiceFile)

        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        Dim rResult As SalesInvoiceFile
        For Each datRow As System.Data.DataRow In datTable.Rows
            rResult = New SalesInvoiceFile(mSysArgs, mDbTransaction)
            rResult.OpenRecordByDataRow(datRow)
            arrObjects.Add(rResult)
        Next

        Return arrObjects

    End Function

    ''' <summary>
    ''' The DeletedDate helpers add DeletedDate &gt;= value on top of the constructor's default
    ''' deleted-date parameter, because they never clear the filter.
    ''' </summary>
    Public Function SalesInvoiceFilesByDeletedDate(value As Date) As IQueryable(Of SalesInvoiceFile)
        Dim filterArgs As New SalesInvoiceFile.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return SalesInvoiceFiles(filterArgs)
    End Function

    ''' <summary>
    ''' Same DeletedDate &gt;= value filter, returned as the provider-aware list table.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New SalesInvoiceFile.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, returned as a List of loaded objects.
    ''' </summary>
    Public Function ListAsSalesInvoiceFilesByDeletedDate(ByVal value As Date) As List(Of SalesInvoiceFile)
        Dim filterArgs As New SalesInvoiceFile.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsSalesInvoiceFiles(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, returned as ID and File Name rows for a combo box.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New SalesInvoiceFile.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Combines DeletedDate &gt;= deletedDate with an exact import format match; the three methods
    ''' below use the same filter and return a data table, a List of objects or combo rows.
    ''' </summary>
    Public Function SalesInvoiceFilesBySalesInvoiceFileImportFormatId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of SalesInvoiceFile)
        Dim filterArgs As New SalesInvoiceFile.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SalesInvoiceFileImportFormatId("=") = value
        Return SalesInvoiceFiles(filterArgs)
    End Function

    Public Function ListAsDataTableBySalesInvoiceFileImportFormatId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New SalesInvoiceFile.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SalesInvoiceFileImportFormatId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSalesInvoiceFilesBySalesInvoiceFileImportFormatId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of SalesInvoiceFile)
        Dim filterArgs As New SalesInvoiceFile.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SalesInvoiceFileImportFormatId("=") = value
        Return ListAsSalesInvoiceFiles(filterArgs)
    End Function

    Public Function FetchListForComboControlBySalesInvoiceFileImportFormatId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New SalesInvoiceFile.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SalesInvoiceFileImportFormatId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts rows matching DeletedDate &gt;= value plus the default deleted-date parameter.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New SalesInvoiceFile.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts files for one import format under the same date filter; the format's own delete
    ''' checks can use this.
    ''' </summary>
    Public Function RecordCountBySalesInvoiceFileImportFormatId(value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New SalesInvoiceFile.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SalesInvoiceFileImportFormatId("=") = value
        Return RecordCount(filterArgs)
    End Function


#End Region

#Region " ListSql "

    ''' <summary>
    ''' Uses the same column list and order as FieldNames.OpenRecordSelect and FieldNames.ToArray,
    ''' so rows read with it line up with this object's data table.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  SalesInvoiceFileId, FileName, ImportDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, SalesInvoiceFileImportFormatId FROM [dbo].[SalesInvoiceFile]"
    End Function


#End Region

    ''' <summary>
    ''' Determines the field usage in the windows user interface
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Exposes the current row as a dictionary through the base helper.
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' Creates a row if none exists, copies the dictionary into it, then rebuilds the state
            ' the row alone cannot hold. OldId becomes the loaded ID, the object is new only when
            ' the key is 0, and the deleted flag follows DeletedDate. A dictionary with key 12 and
            ' an empty DeletedDate gives an active record that updates row 12.
            If mDataRow Is Nothing Then Me.NewData()
            RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            mbIsNew = (CInt(mDataRow(FieldNames.SalesInvoiceFileId)) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
    ''' <summary>
    ''' Date Row Structure and Parameter Extension Attributes
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()

        ' Defines the in-memory row shape. The defaults make a fresh row readable: ID and format
        ' ID 0, an empty name and EmptyDateValue dates. CreatedDateTime has no default, so it
        ' stays DBNull until AddNew sets it.
        mDataTable = New DataTable

        With mDataTable

            .Columns.Add(New DataColumn(FieldNames.SalesInvoiceFileId, GetType(Integer)) With {.DefaultValue = 0})

            .Columns.Add(New DataColumn(FieldNames.FileName, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.ImportDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
            .Columns.Add(New DataColumn(FieldNames.SalesInvoiceFileImportFormatId, GetType(Integer)) With {.DefaultValue = 0})

        End With

    End Sub

    ''' <summary>
    ''' Sales Invoice File Filter Extension Attributes
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()

            MyBase.New()

            ' Every new filter starts with the default deleted-date parameter for this table;
            ' callers that call ClearFilterParameters remove it.
            AddDefaultDeletedDateParameter(SalesInvoiceFile.TABLE_NAME, FieldNames.DeletedDate)


        End Sub

        ''' <summary>
        ''' Indexer for 'Sales Invoice File Id' used for filters, default is equals operator, value must be passed
        ''' </summary>
        ''' <param name="arithOperator">Arithmetic Operator as string</param>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter reads the stored value whatever operator is passed. The setter
                ' records the value with its operator, so Id("<>") = 5 adds a "not equal to 5"
                ' condition.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SalesInvoiceFileId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SalesInvoiceFileId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Indexer for 'Sales Invoice File Name' used for filters, default is equals operator, value must be passed
        ''' </summary>
        ''' <param name="arithOperator">Arithmetic Operator as string</param>
        Public Property FileName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, SalesInvoiceFile.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                ' File names are bound as DbType.AnsiString.
                SetFilter(TABLE_NAME, SalesInvoiceFile.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Indexer for 'Sales Invoice File Import Date' used for filters, default is equals operator, value must be passed
        ''' </summary>
        ''' <param name="arithOperator">Arithmetic Operator as string</param>
        Public Property ImportDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "ImportDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "ImportDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub ImportDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets a from/to pair on ImportDate through the base SetDateRange; the DeletedDate and
            ' CreatedDateTime range methods below work the same way.
            SetDateRange(TABLE_NAME, "ImportDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Indexer for 'Sales Invoice File Deleted Date' used for filters, default is equals operator, value must be passed
        ''' </summary>
        ''' <param name="arithOperator">Arithmetic Operator as string</param>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Indexer for 'Sales Invoice File Created Date' used for filters, default is equals operator, value must be passed
        ''' </summary>
        ''' <param name="arithOperator">Arithmetic Operator as string</param>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' Indexer for 'Sales Invoice File Concur Timestamp' used for filters, default is equals operator, value must be passed
        ''' </summary>
        ''' <param name="arithOperator">Arithmetic Operator as string</param>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                ' Timestamps are bound as DbType.Binary so they can be compared byte for byte with
                ' the stored value.
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Indexer for 'Sales Invoice File Import Format Id' used for filters, default is equals operator, value must be passed
        ''' </summary>
        ''' <param name="arithOperator">Arithmetic Operator as string</param>
        Public Property SalesInvoiceFileImportFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SalesInvoiceFileImportFormatId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SalesInvoiceFileImportFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Column name constants for data tables
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FieldNames

        ''' <summary>
        ''' Id and SalesInvoiceFileId name the same key column; the SQL text uses Id, while row and
        ''' filter access use SalesInvoiceFileId.
        ''' </summary>
        Public Const Id As String = "SalesInvoiceFileId"
        Public Const SalesInvoiceFileId As String = "SalesInvoiceFileId"

        Public Const FileName As String = DISPLAY_FIELDNAME
        Public Const ImportDate As String = "ImportDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const SalesInvoiceFileImportFormatId As String = "SalesInvoiceFileImportFormatId"
        Public Const OpenRecordSelect As String = "SELECT  SalesInvoiceFileId, FileName, ImportDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, SalesInvoiceFileImportFormatId FROM " & TABLE_NAME

        ''' <summary>
        ''' The order matches the columns of mDataTableInit and the SELECT lists, and both
        ''' InitDataRow and GetFieldNames use it.
        ''' </summary>
        Public Shared Function ToArray() As String()

            Return New String() {SalesInvoiceFileId,
                                 FileName,
                                 ImportDate,
                                 DeletedDate,
                                 CreatedDateTime,
                                 ConcurTimeStamp,
                                 SalesInvoiceFileImportFormatId}

        End Function

    End Class


End Class
