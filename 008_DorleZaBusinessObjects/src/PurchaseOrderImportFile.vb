' Represents one row of [dbo].[PurchaseOrderImportFile] as a business object: a stored
' purchase-order file with its XML, customer, version and dates. All of its field values live in
' the single DataRow mDataRow, whose layout comes from mDataTableInit. The typed properties read
' and write that row. The nested FilterArguments class turns property-style assignments into
' filter parameters, which the open, exists, count, list and delete methods hand to the base class
' and the Data helpers. Saving runs ValidateRecord and ValidateRecordUsingDatabase, then builds an
' INSERT or UPDATE whose ConcurTimeStamp comparison detects concurrent edits and whose output
' parameters refresh the key and timestamp. For Web and WebMobile clients, saving, deleting,
' listing and the generic operations go to mSysArgs.DalvaVanProvider instead of the database.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection.MethodBase
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data

<DataContract()> _
Public Class PurchaseOrderImportFile
    Inherits BaseBusinessClass

    ''' <summary>
    ''' DISPLAY_FIELDNAME is the display and find member and also the column name used for FileName
    ''' in mDataTableInit and in FilterArguments.FileName. Changing it renames the data column and
    ''' the filter column together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FileName"
    Public Const ClassNameToText As String = "Purchase Order Import File"

    ''' <summary>
    ''' Bracketed, schema-qualified table name that goes with every filter parameter in
    ''' FilterArguments and is returned by TableName.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PurchaseOrderImportFile]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Returning the nested FilterArguments gives filters that the base class creates through this
    ''' hook the typed properties and the default DeletedDate parameter added in that class's
    ''' constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property name taken from a MemberInfo into its column name for filter
    ''' expressions. Most names map to themselves; ID maps to PurchaseOrderImportFileId and FileXml
    ''' to FileXML. Any other member, including the Customer property, raises NotSupportedException,
    ''' so a new mapped property needs a case here as well as a constant in FieldNames.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m as System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return "PurchaseOrderImportFileId"
            Case "PurchaseOrderNumber" : Return "PurchaseOrderNumber"
            Case "PurchaseOrderVersion" : Return "PurchaseOrderVersion"
            Case "FileName" : Return "FileName"
            Case "FileXml" : Return "FileXML"
            Case "Processed" : Return "Processed"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "CustomerId" : Return "CustomerId"
            Case "PurchaseOrderDate" : Return "PurchaseOrderDate"
            Case "PurchaseOrderRequiredDate" : Return "PurchaseOrderRequiredDate"
            Case "DownloadedDate" : Return "DownloadedDate"
            Case "VersionDate" : Return "VersionDate"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Column-name constants for the table. Id and PurchaseOrderImportFileId both name the primary
    ''' key column, and FileXml is the one member whose column differs in case (FileXML).
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PurchaseOrderImportFileId"

        Public Const PurchaseOrderImportFileId As String = "PurchaseOrderImportFileId"
        Public Const PurchaseOrderNumber As String = "PurchaseOrderNumber"
        Public Const PurchaseOrderVersion As String = "PurchaseOrderVersion"
        Public Const FileName As String = "FileName"
        Public Const FileXml As String = "FileXML"
        Public Const Processed As String = "Processed"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CustomerId As String = "CustomerId"
        Public Const PurchaseOrderDate As String = "PurchaseOrderDate"
        Public Const PurchaseOrderRequiredDate As String = "PurchaseOrderRequiredDate"
        Public Const DownloadedDate As String = "DownloadedDate"
        Public Const VersionDate As String = "VersionDate"

        ''' <summary>
        ''' The column list and its order match ToArray, mDataTableInit and the selects in
        ''' PurchaseOrderImportFiles and ListAsPurchaseOrderImportFiles. GetOpenRecordSelect returns
        ''' this text to the base class's open logic.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PurchaseOrderImportFileId, PurchaseOrderNumber, PurchaseOrderVersion, FileName, FileXML, Processed, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerId, PurchaseOrderDate, PurchaseOrderRequiredDate, DownloadedDate, VersionDate FROM [dbo].[PurchaseOrderImportFile]"

        ''' <summary>
        ''' Gives the fourteen column names in table order. GetFieldNames returns this array and
        ''' InitDataRow uses it to choose which columns to copy, so a column added to mDataTableInit
        ''' must also be added here.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {"PurchaseOrderImportFileId", PurchaseOrderNumber, PurchaseOrderVersion, "FileName", FileXml, Processed, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerId, PurchaseOrderDate, PurchaseOrderRequiredDate, DownloadedDate, VersionDate}
        End Function
    End Class

    ''' <summary>
    ''' Cached Customer object, built lazily by the Customer property and reused while CustomerId
    ''' stays the same.
    ''' </summary>
    Private _customer As Customer
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Because this constant comes from FieldNames it is never empty, so SaveRecord always reads
    ''' the timestamp back after a write and IsTimeStampCurrent always queries.
    ''' </summary>
    Private Const ConcurTimeStampFieldName As String = FieldNames.ConcurTimeStamp

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' ToString and UniqueDescription both resolve to the current FileName, so lists and messages
    ''' identify a record by its file name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Me.FileName)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both point at the FileName column through DISPLAY_FIELDNAME.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the key column; DeleteRecord also puts
    ''' PrimaryKeyFieldName into its error text.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PurchaseOrderImportFileId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PurchaseOrderImportFileId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' TableName returns the same bracketed name that the filter parameters use, so SQL built by
    ''' the base class and by FilterArguments refers to one table spelling.
    ''' </summary>
    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Used only by ListAsDataTable when OptionalStringArgument is empty. FileName is aliased to
    ''' [File Name] for display, while the ORDER BY uses the raw column name.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FileName"
    Private Const LIST_SQL As String = "SELECT PurchaseOrderImportFileId, FileName As [File Name], PurchaseOrderVersion, PurchaseOrderDate FROM [dbo].[PurchaseOrderImportFile]"

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' The key is kept in mDataRow rather than in a field. A DBNull key reads back as 0, which
    ''' OpenRecord and DeleteRecord treat as not specified. Setting Nothing or DBNull stores DBNull,
    ''' which the getter then reports as 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PurchaseOrderImportFileId")) Then
                Return 0
            Else
                Return mDataRow("PurchaseOrderImportFileId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PurchaseOrderImportFileId") = DBNull.Value
            Else
                mDataRow("PurchaseOrderImportFileId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter trims surrounding spaces, so " PO-17 " is stored as "PO-17". The VB Trim function
    ''' turns Nothing into an empty string, which ValidateRecord then reports as missing. The getter
    ''' returns the column as it is, relying on its empty-string default rather than on a DBNull
    ''' check.
    ''' </summary>
    <System.ComponentModel.DisplayName("Purchase Order Number")> _
    <RadPropertyKey("[dbo].[PurchaseOrderImportFile]", "PurchaseOrderNumber")> _
    <StringLength(20)> _
    <Required(ErrorMessage:="Purchase Order Number is required")>
    Public Property PurchaseOrderNumber() As String
        Get
            Return mDataRow("PurchaseOrderNumber")
        End Get
        Set(ByVal value As String)
            mDataRow("PurchaseOrderNumber") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' ValidateRecord treats 0, the column default, as unspecified, so a version must be a non-zero
    ''' integer before the record can be saved.
    ''' </summary>
    <System.ComponentModel.DisplayName("Purchase Order Version")> _
    <RadPropertyKey("[dbo].[PurchaseOrderImportFile]", "PurchaseOrderVersion")> _
    <Required(ErrorMessage:="Purchase Order Version is required")>
    Public Property PurchaseOrderVersion() As Integer
        Get
            Return mDataRow("PurchaseOrderVersion")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PurchaseOrderVersion") = value
        End Set
    End Property

    ''' <summary>
    ''' Trimmed like PurchaseOrderNumber. The trimmed value is what ValidateRecordUsingDatabase
    ''' compares against other rows, so "a.xml " and "a.xml" count as the same name.
    ''' </summary>
    <System.ComponentModel.DisplayName("File Name")> _
    <RadPropertyKey("[dbo].[PurchaseOrderImportFile]", "FileName")> _
      <StringLength(100)> _
    <Required(ErrorMessage:="File Name is required")>
    Public Property FileName() As String
        Get
            Return mDataRow("FileName")
        End Get
        Set(ByVal value As String)
            mDataRow("FileName") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The XML body is trimmed before storage, which removes any whitespace before or after the
    ''' document, and an empty result fails ValidateRecord. Its column is FileXML, which is why
    ''' FieldNames, the SQL and this property differ in case.
    ''' </summary>
    <System.ComponentModel.DisplayName("File XML")> _
    <RadPropertyKey("[dbo].[PurchaseOrderImportFile]", "FileXML")>
    <DataType(DataType.MultilineText)> _
    <Required(ErrorMessage:="File XML is required")>
    Public Property FileXml() As String
        Get
            Return mDataRow("FileXML")
        End Get
        Set(ByVal value As String)
            mDataRow("FileXML") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Boolean flag that defaults to False in mDataTableInit. It is written straight to the row and
    ''' sent as a DbType.Boolean parameter on save.
    ''' </summary>
    <System.ComponentModel.DisplayName("Processed")> _
    <RadPropertyKey("[dbo].[PurchaseOrderImportFile]", "Processed")> _
      <Required(ErrorMessage:="Processed is required")>
      <UIHint("CheckBox")> _
      Public Property Processed() As Boolean
        Get
            Return mDataRow("Processed")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("Processed") = value
        End Set
    End Property

    ''' <summary>
    ''' Setting Nothing (Date.MinValue in VB) is normalised to EmptyDateValue, and RecordIsDeleted
    ''' is recomputed on every assignment: any date other than EmptyDateValue marks the record
    ''' deleted. ReActivateRecord depends on this when it assigns EmptyDateValue and saves.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date")> _
    <RadPropertyKey("[dbo].[PurchaseOrderImportFile]", "DeletedDate")> _
    <DisplayFormat(dataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            If value = Nothing Then value = EmptyDateValue

            RecordIsDeleted = value <> EmptyDateValue

            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' AddNew stamps this value with Date.Now, but mDataTableInit gives the column no default, so a
    ''' row built any other way may hold DBNull, which reads as Nothing. The column is not in the
    ''' INSERT or UPDATE, so the stored value is not taken from this property.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time")> _
    <RadPropertyKey("[dbo].[PurchaseOrderImportFile]", "CreatedDateTime")> _
    <DisplayFormat(dataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds the row-version bytes read with the record and refreshed after each save. The UPDATE's
    ''' WHERE clause uses them as input, and IsTimeStampCurrent compares them with the stored row. A
    ''' DBNull column reads as Nothing.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <RadPropertyKey("[dbo].[PurchaseOrderImportFile]", "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to -1 in mDataTableInit. ValidateRecord rejects only 0, and the Customer property
    ''' treats -1 as no customer rather than trying to open it.
    ''' </summary>
    <System.ComponentModel.DisplayName("Customer")> _
    <RadPropertyKey("[dbo].[PurchaseOrderImportFile]", "CustomerId")>
    <Required(ErrorMessage:="Customer is required")> _
    <UIHint("DDLCustomers")> _
    <RadListFilter(True, 0)> _
    Public Property CustomerId() As Integer
        Get
            Return mDataRow("CustomerId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("CustomerId") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily builds a Customer that shares this object's system arguments and transaction, then
    ''' keeps it in step with CustomerId. When the cached ID differs, it reopens the customer, or
    ''' for -1 resets it to a blank new record. For example, changing CustomerId from 5 to 8 makes
    ''' the next read open customer 8.
    ''' </summary>
    Public ReadOnly Property Customer() As Customer
        Get
            If _customer Is Nothing Then
                _customer = New Customer(mSysArgs, mDbTransaction)
                _customer.AddNew()
            End If
            With _customer
                If .ID <> Me.CustomerId Then
                    'don't call OpenRecord if CustomerId= -1 - OpenRecord will permanently set ID to -1 causing all further OpenRecord failures.
                    If Me.CustomerId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.CustomerId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the cache before throwing means the next read starts from a
                            ' freshly created Customer instead of one whose open has just failed.
                            _customer = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customer
        End Get
    End Property

    ''' <summary>
    ''' Nullable on the surface but stored as a plain DateTime: a missing value is written as
    ''' EmptyDateValue, so after setting Nothing the getter returns EmptyDateValue, not Nothing.
    ''' ValidateRecord treats EmptyDateValue as missing, and SaveRecordDbCommandCreateAddParameters
    ''' repeats the same normalisation.
    ''' </summary>
    <System.ComponentModel.DisplayName("Purchase Order Date")> _
    <RadPropertyKey("[dbo].[PurchaseOrderImportFile]", "PurchaseOrderDate")> _
    <DisplayFormat(dataFormatString:="{0:dd/MM/yy}")> _
    <Required(ErrorMessage:="Purchase Order Date is required")>
    Public Property PurchaseOrderDate() As Nullable(Of Date)
        Get
            If IsDBNull(mDataRow("PurchaseOrderDate")) Then
                Return Nothing
            Else
                Return mDataRow("PurchaseOrderDate")
            End If
        End Get
        Set(ByVal value As Nullable(Of Date))
            If Not value.HasValue OrElse IsDBNull(value) OrElse value = Nothing Then
                mDataRow("PurchaseOrderDate") = EmptyDateValue
            Else
                mDataRow("PurchaseOrderDate") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same storage rule as PurchaseOrderDate: Nothing becomes EmptyDateValue in the
    ''' row, and ValidateRecord rejects that value.
    ''' </summary>
    <System.ComponentModel.DisplayName("Purchase Order Required Date")> _
    <RadPropertyKey("[dbo].[PurchaseOrderImportFile]", "PurchaseOrderRequiredDate")> _
    <DisplayFormat(dataFormatString:="{0:dd/MM/yy}")> _
    <Required(ErrorMessage:="Purchase Order Required Date is required")>
    Public Property PurchaseOrderRequiredDate() As Nullable(Of Date)
        Get
            If IsDBNull(mDataRow("PurchaseOrderRequiredDate")) Then
                Return Nothing
            Else
                Return mDataRow("PurchaseOrderRequiredDate")
            End If
        End Get
        Set(ByVal value As Nullable(Of Date))
            If Not value.HasValue OrElse IsDBNull(value) OrElse value = Nothing Then
                mDataRow("PurchaseOrderRequiredDate") = EmptyDateValue
            Else
                mDataRow("PurchaseOrderRequiredDate") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defaults to EmptyDateValue in mDataTableInit and is saved as it is. FetchUnprocessedFiles
    ''' labels CreatedDateTime, not this column, as [Downloaded Date].
    ''' </summary>
    <System.ComponentModel.DisplayName("Downloaded Date")> _
    <RadPropertyKey("[dbo].[PurchaseOrderImportFile]", "DownloadedDate")> _
    <DisplayFormat(dataFormatString:="{0:dd/MM/yy}")> _
    <Required(ErrorMessage:="Downloaded Date is required")> _
    Public Property DownloadedDate() As Date
        Get
            Return mDataRow("DownloadedDate")
        End Get
        Set(ByVal value As Date)
            mDataRow("DownloadedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Saved as it is. GetHighestVersionDateFromPurchaseOrderNumber reads the maximum of this
    ''' column across the rows that share a purchase order number.
    ''' </summary>
    <System.ComponentModel.DisplayName("Version Date")> _
    <RadPropertyKey("[dbo].[PurchaseOrderImportFile]", "VersionDate")> _
    <DisplayFormat(dataFormatString:="{0:dd/MM/yy}")> _
    Public Property VersionDate() As Date
        Get
            Return mDataRow("VersionDate")
        End Get
        Set(ByVal value As Date)
            mDataRow("VersionDate") = value
        End Set
    End Property

    'No dupe code here. Haven't used the GenCode library for child classes - all code is custom.

    Public Overrides Sub AddNew()
        ' Resets the object to an unsaved record. mbIsNew makes SaveRecord choose the INSERT, and
        ' OldId 0 means there is no prior key. A fresh row from CreateDataRow takes the column
        ' defaults from mDataTableInit (key 0, CustomerId -1, dates EmptyDateValue), and then
        ' CreatedDateTime is set to the current local time.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False        'initialise isdeleted to false
        mDataRow = CreateDataRow()
        'set default values for this record
        mDataRow.Item("CreatedDateTime") = Date.Now
        ' DeletedDate is written straight to the row, bypassing the property setter, so
        ' RecordIsDeleted keeps the False value set above.
        mDataRow.Item("DeletedDate") = EmptyDateValue        'initialise DeletedDate to nothing
    End Sub

    Public Overrides Sub Clone()
        ' Turns the loaded record into a copy to be inserted: every field is kept, but the key and
        ' OldId are zeroed so the next SaveRecord inserts a new row. The loaded ConcurTimeStamp
        ' bytes stay until the INSERT overwrites them from its output parameter.
        mbIsNew = True
        OldId = 0

        mDataRow.Item("PurchaseOrderImportFileId") = 0            'ID= 0 for new records 
        'for any non-renewable (user assigned fields), leave the values alone
        'UNLIKE OPENRECORD, initialise values for renewable fields eg timestamp, dateentered
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(Value As Object) As Boolean
        ' A DBNull key short-circuits to False without a query. Any other value becomes an Id
        ' equality filter, set after ClearFilterParameters so that only this condition is added.
        If IsDBNull(Value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = Value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Copies this record's values into the caller's row. The caller may pass Nothing, so a
    ''' throwaway PurchaseOrderImportFile is created only to obtain a row with this class's column
    ''' layout. The base overload then copies the FieldNames.ToArray columns, with dataRow passed
    ''' ByRef.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim newRowRef As System.Data.DataRow
        Dim destObj As PurchaseOrderImportFile = New PurchaseOrderImportFile(mSysArgs, mDbTransaction)
        'Build New datarow to return to caller with correct table format as DataRow may be Nothing 
        newRowRef = destObj.mDataTable.NewRow
        'Copy values to new/existing datarow
        InitDataRow(dataRow, newRowRef, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the base generic lookup typed as Integer, matching the Int32 key column.
    ''' </summary>
    Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' The value goes through CInt, so 0, or Nothing (which CInt turns into 0), is rejected
        ' with a failure result before any query. A string such as "42" is accepted and opens key
        ' 42 through OpenRecordByFilterArguments.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by exact FileName equality. The argument is not trimmed here, although stored names
    ''' are, so callers should pass a trimmed name.
    ''' </summary>
    Public Function OpenRecordByFileName(fileName As String) As IMethodResult
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FileName("=") = fileName
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same exact-match filter as OpenRecordByFileName but only reports whether a matching
    ''' row exists.
    ''' </summary>
    Public Function RecordExistsForFileName(fileName As String) As Boolean
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .FileName("=") = fileName
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        ' The parameterless form always broadcasts the save to listeners.
        Return SaveRecord(True)
    End Function

    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' Returns a result whose status tells the caller what happened: Success, a list of
        ' validation errors, Refresh when the UPDATE matched no row, ServiceFailure from the web
        ' provider, or an error wrapping a caught exception.
        Dim result As New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        ' The action is fixed from mbIsNew before any write, because a successful insert clears
        ' mbIsNew while the audit and broadcast still need to report _New.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction._New
        Else
            action = IObjectEvents.zalbeRexAction.Edit
        End If

        ' Web and WebMobile clients run no SQL here: the provider saves the whole object and fills
        ' the result's ErrorMessage, and events are broadcast only when it succeeds. The
        ' validation below does not run on this path.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebMobile
                Dim retResult = New MethodResult
                With retResult
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then Broadcast(action, Me.ID)
                        retResult.Result = MethodResultStatus.Success
                    Else
                        retResult.Result = MethodResultStatus.ServiceFailure
                    End If
                End With
                Return retResult

            Case Else
                Dim saveRecordResult As IMethodResult
                'Customer validation methods - Dupe lookup error should be returned with save error
                ReOpenRequired = False

                'Validate record
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Both validation passes add to one list, so field errors, a duplicate file name
                ' and a stale timestamp are reported together. Any error stops the save before
                ' HasChanges is checked.
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    saveRecordResult = New MethodResult(errors)
                    Return saveRecordResult
                End If

                ' An unchanged record returns Success without a database call, so no audit or
                ' broadcast happens.
                If Not HasChanges Then
                    Return New MethodResult(MethodResultStatus.Success)
                End If

                Try
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the UPDATE's WHERE found no row with this OldId and
                    ' ConcurTimeStamp, so the row was changed or removed after loading.
                    ' ReOpenRequired tells the caller to reload, and Refresh is returned without
                    ' an audit or AcceptChanges.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(MethodResultStatus.Refresh)
                    Else
                        'this part is so we can get the new ID to update the treeview
                        If mbIsNew Then
                            ' For an insert, the new identity arrives in the ReturnId output
                            ' parameter filled from SCOPE_IDENTITY. Storing it here lets OldId,
                            ' and so later updates, target the new row.
                            mDataRow("PurchaseOrderImportFileId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        End If
                        'if there is a time stamp, re-read so concur check is set up correctly
                        If ConcurTimeStampFieldName.Length > 0 Then
                            ' The timestamp output parameter carries the row version after this
                            ' write. Without storing it, the next UPDATE would compare the old
                            ' bytes and match zero rows.
                            mDataRow(ConcurTimeStampFieldName) = mDb.GetParameterValue(myDbCommand, ConcurTimeStampFieldName)
                        End If
                    End If
                    ' The audit, AcceptChanges and broadcast run only after a successful write.
                    ' AcceptChanges makes the row's current values its originals.
                    SaveRecordAudit(action)
                    'accept changes to underlying table object in DataSet object
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(action, Me.ID)

                    ' OldId takes the possibly new ID so the next UPDATE's @WhereId points at this
                    ' row, and clearing mbIsNew switches the next save to UPDATE.
                    OldId = ID
                    mbIsNew = False
                    result.Result = MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception, including a database error, becomes a failure result instead
                    ' of propagating. mbIsNew and OldId keep the values they had before the
                    ' attempt.
                    result = New MethodResult("Error Saving Purchase Order Import File", ex)
                End Try

                saveRecordResult = result
                Return saveRecordResult
        End Select
    End Function

    ''' <summary>
    ''' Web and WebMobile clients hand the checked and unchecked values to the provider. Locally,
    ''' each loop returns the first non-success result immediately, so changes made earlier in the
    ''' loops stay in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebMobile
                Dim retResult = New MethodResult
                With retResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        retResult.Result = MethodResultStatus.Success
                    Else
                        retResult.Result = MethodResultStatus.ServiceFailure
                    End If
                End With
                Return retResult

            Case Else
                Dim filterArgs As FilterArguments
                Dim param As Integer
                Dim intParent As Integer
                Dim result As IMethodResult

                intParent = CInt(parentId)

                'Check Checked items are not already linked - don't write again
                filterArgs = New FilterArguments
                With filterArgs
                    For ctr As Integer = 0 To checkedValues.Length - 1
                        param = CInt(checkedValues(ctr)) 'optionalArgument "field name" of child field to be filtered
                        .ClearFilterParameters()
                        If RecordExists(filterArgs) = False Then
                            AddNew()
                            result = SaveRecord(False)
                            If result.Result <> MethodResultStatus.Success Then Return result
                        End If
                    Next
                    'Delete unchecked items which exist in the child table
                    For ctr As Integer = 0 To unCheckedValues.Length - 1
                        ' Each unchecked value goes through CInt and is used as a primary key, so
                        ' this array holds PurchaseOrderImportFileId values.
                        param = CInt(unCheckedValues(ctr)) 'optionalArgument "field name" of child field to be filtered
                        .ClearFilterParameters()
                        .Id("=") = param
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this object after the loop, which also
                            ' affects later DeleteRecord calls and GetDeleteFilterArguments.
                            EnforceDelete = True
                            result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> MethodResultStatus.Success Then Return result
                        End If
                    Next
                End With


                Return New MethodResult(MethodResultStatus.Success)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The INSERT or UPDATE text is chosen from mbIsNew, while the parameter directions are set
    ''' from bIsInsert. SaveRecord passes mbIsNew for both, and they must agree, because the INSERT
    ''' needs the timestamp as pure output and the UPDATE needs it as input.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim sSql As New System.Text.StringBuilder
        sSql.Append("INSERT INTO [dbo].[PurchaseOrderImportFile](")
        sSql.Append("PurchaseOrderNumber")
        sSql.Append(", PurchaseOrderVersion")
        sSql.Append(", FileName")
        sSql.Append(", FileXML")
        sSql.Append(", Processed")
        sSql.Append(", DeletedDate")
        sSql.Append(", CustomerId")
        sSql.Append(", PurchaseOrderDate")
        sSql.Append(", PurchaseOrderRequiredDate")
        sSql.Append(", DownloadedDate")
        sSql.Append(", VersionDate")
        sSql.Append(") VALUES(")
        sSql.Append(" @PurchaseOrderNumber")
        sSql.Append(", @PurchaseOrderVersion")
        sSql.Append(", @FileName")
        sSql.Append(", @FileXML")
        sSql.Append(", @Processed")
        sSql.Append(", @DeletedDate")
        sSql.Append(", @CustomerId")
        sSql.Append(", @PurchaseOrderDate")
        sSql.Append(", @PurchaseOrderRequiredDate")
        sSql.Append(", @DownloadedDate")
        sSql.Append(", @VersionDate")
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PurchaseOrderImportFile] WHERE PurchaseOrderImportFileId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSql.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sSql As New System.Text.StringBuilder
        sSql.Append("UPDATE [dbo].[PurchaseOrderImportFile] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        sSql.Append(" WHERE PurchaseOrderImportFileId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PurchaseOrderImportFile] WHERE PurchaseOrderImportFileId=@WhereId")
        CreateUpdateDbCommand = myDb.GetSqlStringCommand(sSql.ToString())
        ' OldId, not ID, identifies the row to update, so an ID edited in mDataRow does not change
        ' which row the UPDATE targets.
        myDb.AddInParameter(CreateUpdateDbCommand, "WhereId", DbType.Int32, OldId)
    End Function

    ''' <summary>
    ''' Binds one input parameter per column from the property values. The two nullable dates are
    ''' normalised to EmptyDateValue exactly as their setters do, so neither is sent as null.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "PurchaseOrderNumber", DbType.String, Me.PurchaseOrderNumber)
        myDb.AddInParameter(myDbCommand, "PurchaseOrderVersion", DbType.Int32, Me.PurchaseOrderVersion)
        myDb.AddInParameter(myDbCommand, "FileName", DbType.String, Me.FileName)
        myDb.AddInParameter(myDbCommand, "FileXML", DbType.String, Me.FileXml)
        myDb.AddInParameter(myDbCommand, "Processed", DbType.Boolean, Me.Processed)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "CustomerId", DbType.Int32, Me.CustomerId)
        If Not Me.PurchaseOrderDate.HasValue OrElse
           IsDBNull(Me.PurchaseOrderDate.Value) OrElse
           Me.PurchaseOrderDate.Value = Nothing Then
            myDb.AddInParameter(myDbCommand, "PurchaseOrderDate", DbType.DateTime, EmptyDateValue)
        Else
            myDb.AddInParameter(myDbCommand, "PurchaseOrderDate", DbType.DateTime, Me.PurchaseOrderDate)
        End If
        If Not Me.PurchaseOrderRequiredDate.HasValue OrElse
           IsDBNull(Me.PurchaseOrderRequiredDate.Value) OrElse
           Me.PurchaseOrderRequiredDate.Value = Nothing Then
            myDb.AddInParameter(myDbCommand, "PurchaseOrderRequiredDate", DbType.DateTime, EmptyDateValue)
        Else
            myDb.AddInParameter(myDbCommand, "PurchaseOrderRequiredDate", DbType.DateTime, Me.PurchaseOrderRequiredDate)
        End If
        myDb.AddInParameter(myDbCommand, "DownloadedDate", DbType.DateTime, Me.DownloadedDate)
        myDb.AddInParameter(myDbCommand, "VersionDate", DbType.DateTime, Me.VersionDate)
        'Concur Time stamp add parameter
        Dim tsParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            tsParam.Direction = ParameterDirection.Output
        Else
            tsParam.Direction = ParameterDirection.InputOutput
            tsParam.Value = ConcurTimeStamp
        End If
        ' ReturnId is output-only for both statements: it carries the insert's new identity or the
        ' update's @WhereId echoed back.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks presence only, in memory: empty strings, zero for version and customer, and a missing
    ''' or EmptyDateValue value for the two purchase-order dates. Each failure adds one result keyed
    ''' by column name, so a record with every one of these fields blank yields seven errors at
    ''' once.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors As New System.Collections.Generic.List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.PurchaseOrderNumber) Then errors.Add(New ValidateRecordResult("PurchaseOrderNumber", "Purchase Order Number must be specified."))
        If Me.PurchaseOrderVersion = 0 Then errors.Add(New ValidateRecordResult("PurchaseOrderVersion", "Purchase Order Version must be specified."))
        If String.IsNullOrEmpty(Me.FileName) Then errors.Add(New ValidateRecordResult("FileName", "File Name must be specified."))
        If String.IsNullOrEmpty(Me.FileXml) Then errors.Add(New ValidateRecordResult("FileXML", "File XML must be specified."))
        If Me.CustomerId = 0 Then errors.Add(New ValidateRecordResult("CustomerId", "Customer must be specified."))
        If Not Me.PurchaseOrderDate.HasValue OrElse IsDBNull(Me.PurchaseOrderDate) OrElse Me.PurchaseOrderDate.Value = EmptyDateValue Then errors.Add(New ValidateRecordResult("PurchaseOrderDate", "Purchase Order Date must be specified."))
        If Not Me.PurchaseOrderRequiredDate.HasValue OrElse IsDBNull(Me.PurchaseOrderRequiredDate) OrElse Me.PurchaseOrderRequiredDate.Value = EmptyDateValue Then errors.Add(New ValidateRecordResult("PurchaseOrderRequiredDate", "Purchase Order Required Date must be specified."))
        Return errors
    End Function

    ''' <summary>
    ''' Runs two database checks. File names must be unique among other rows; the current ID is
    ''' excluded with &lt;&gt;, so re-saving a record does not clash with itself. When the
    ''' registry's PurchaseOrderImportTypeId equals 3, AndAlso skips the count query entirely. The
    ''' timestamp check then adds the concurrency message if the stored row has changed since
    ''' loading.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .FileName("=") = Me.FileName

            .Id("<>") = Me.ID                'exclude current record from search

            'Check that combination of unique lookup fields is unique
        End With

        If Registry.AppReg(mSysArgs).PurchaseOrderImportTypeId <> 3 AndAlso RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult("FileName", "A record with this File Name already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        ' Concurrency Check
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    ''' Looks up the row by OldId together with the loaded ConcurTimeStamp and lets the base
    ''' overload decide from that filter. Using OldId rather than ID checks the row as it was
    ''' loaded.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If ConcurTimeStampFieldName.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    'No dupe code here. Haven't used the GenCode library for child classes - all code is custom.

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' value.Equals(0) matches only a boxed Integer zero. A zero of another numeric type passes
        ' this guard and is then rejected by OpenRecord's CInt check.
        If value.Equals(0) Then
            DeleteRecord = New MethodResult(MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where " & PrimaryKeyFieldName & " has not been specified.")
            Exit Function
        End If

        Dim result As IMethodResult

        ' Web clients hand the whole delete, including ignoreWarnings and the current
        ' EnforceDelete, to the provider.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebMobile
                Dim retResult = New MethodResult
                With retResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        retResult.Result = MethodResultStatus.Success
                    Else
                        retResult.Result = MethodResultStatus.ServiceFailure
                    End If
                End With
                Return retResult

            Case Else
                Try
                    ' The record is opened into this object first, so after the call this instance
                    ' holds the row being deleted.
                    result = OpenRecord(value)
                    'If this class uses a DeletedDate checking flag and record is still active then don't delete record
                    If result.Result = MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        Dim delResult As New MethodResult(MethodResultStatus.Success)
                        Return delResult
                    End If
                    If result.Result <> MethodResultStatus.Success Then Return (result)
                    'DeleteRecordOK is the Business class method for validating whether deletion should proceed. 
                    'The Overrides method on the specific BusinessClass can check any child records if necessary
                    result = DeleteRecordOK(value, True)
                    If result.Result <> MethodResultStatus.Success Then Return (result)
                    'If checks passed, delete children of this object 
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> MethodResultStatus.Success Then Return (result)
                    'Delete record passed checks and child record deletions are successful, so do delete SQL here
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    'No error, so mark deleted
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                    Return New MethodResult(MethodResultStatus.Success)
                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict, such as a reference from
                    ' another table's foreign key, and CoreApplication turns it into a readable
                    ' message. Any other exception is reported with the class name and its raw
                    ' message.
                    If TypeOf (ex) Is SqlClient.SqlException Then
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                End Try
        End Select

        
    End Function

    ''' <summary>
    ''' Web clients ask the provider, which fills the error and warning messages. The local branch
    ''' does no dependency checks: with ignoreWarnings it returns a new Success result, and
    ''' otherwise it returns Success unless a warning message is present. DeleteRecord calls it with
    ''' ignoreWarnings True.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' To save writing code for unchecked deletes when adding inheritance, we call DeleteRecordOK with ignoreWarnings
        ' set to true.
        Dim result As New MethodResult(MethodResultStatus.Failure)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebMobile
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = MethodResultStatus.Success
                Else
                    result.Result = MethodResultStatus.Failure
                End If
                Return result
            Case Else
                Dim warnMsg As String = Me.ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    'Error messages have already been set, so return result as it is!
                    Return result
                End If
                If ignoreWarnings Then Return New MethodResult(MethodResultStatus.Success)

                If Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = MethodResultStatus.Success
                    Return result
                End If
        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance passed to the base bulk delete is built with this object's system
        ' arguments but without mDbTransaction.
        Return DeleteRecordsByIds(New PurchaseOrderImportFile(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' Deletes through a new FilterArguments, which carries only the default DeletedDate
        ' parameter from its constructor. Events are not broadcast and warnings are not ignored.
        Return DeleteRecordsByFilterArguments(New FilterArguments, False, False)
    End Function

    ''' <summary>
    ''' Returns Success unconditionally so DeleteRecord goes on to the DELETE statement. A
    ''' constraint conflict raised there surfaces through the 547 branch.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            'Don't set up anything as this is generally handled by Foreign Key references
            Return New MethodResult(MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Purchase Order Import File", ex)
        End Try
    End Function

    ''' <summary>
    ''' EnforceDelete decides whether the constructor's default DeletedDate parameter is cleared
    ''' before callers add their own conditions, as DeleteRecordsByCustomerId adds CustomerId.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        ' If EnforceDelete is set, we want to delete all instances of child objects.
        ' Otherwise, just delete the currently active objects.
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes one customer's records through the base filter-based delete, so whether rows already
    ''' marked deleted are included follows EnforceDelete at the time of the call.
    ''' </summary>
    Public Function DeleteRecordsByCustomerId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CustomerId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Undeletes through a separate instance on the same transaction, so this object's own row is
    ''' untouched. The stored DeletedDate minus one minute is captured before it is cleared, so a
    ''' row deleted at 10:30 passes 10:29 to ReActivateChildRecords. Failures from the open or the
    ''' save are thrown as ApplicationException, and the save runs full validation, so a duplicate
    ''' file name blocks reactivation.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If Me.DeletedDateFieldName.Length = 0 Then Exit Sub
        Dim myDelObject As New PurchaseOrderImportFile(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = myDelObject.OpenRecord(value)
        If result.Result <> MethodResultStatus.Success Then Throw New System.ApplicationException(result.ErrorMessage)
        Dim originalDeletedDate As Date = myDelObject.DeletedDate.AddMinutes(-1)
        myDelObject.DeletedDate = EmptyDateValue
        result = myDelObject.SaveRecord
        If result.Result <> MethodResultStatus.Success Then Throw New System.ApplicationException(result.ErrorMessage)
        'Once re-activated, act on any necessary child objects.
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' There are no child records to reactivate, so the cut-off date passed by ReActivateRecord is
    ''' not used.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

    'Fetch code functions
    Public Function PurchaseOrderImportFiles() As System.Linq.IQueryable(Of PurchaseOrderImportFile)
        ' The parameterless form passes a new FilterArguments, so the default DeletedDate
        ' parameter from its constructor applies.
        Return PurchaseOrderImportFiles(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the full-column select and builds one object per row with OpenRecordByDataRow, each
    ''' sharing this object's system arguments and transaction. The result is an IQueryable over an
    ''' in-memory array, so every row is already loaded and LINQ operators applied afterwards run in
    ''' memory rather than as SQL. The WHERE text passed is empty, so any filtering comes from how
    ''' Data.CreateCommand uses filterArgs.
    ''' </summary>
    Private Function PurchaseOrderImportFiles(filterArgs As IFilterArguments) As System.Linq.IQueryable(Of PurchaseOrderImportFile)
        Dim objCol As New List(Of PurchaseOrderImportFile)
        Dim datTable As System.Data.DataTable
        Dim selectSQLTxt As String
        Dim whereSQLTxt As String
        Dim newObj As PurchaseOrderImportFile
        Dim datRow As System.Data.DataRow

        selectSQLTxt = "SELECT  PurchaseOrderImportFileId, PurchaseOrderNumber, PurchaseOrderVersion, FileName, FileXML, Processed, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerId, PurchaseOrderDate, PurchaseOrderRequiredDate, DownloadedDate, VersionDate FROM [dbo].[PurchaseOrderImportFile]"
        whereSQLTxt = String.Empty

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQLTxt, whereSQLTxt)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each datRow In datTable.Rows
            newObj = New PurchaseOrderImportFile(mSysArgs, mDbTransaction)
            newObj.OpenRecordByDataRow(datRow)
            objCol.Add(newObj)
        Next

        Return objCol.ToArray.AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        ' The parameterless form lists through a new FilterArguments with only its default
        ' DeletedDate parameter.
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the short list columns (key, [File Name], version and purchase-order date) ordered
    ''' by FileName. Locally, only an empty OptionalStringArgument is supported and any other value
    ''' throws SystemException; Web clients pass the filter to the provider untouched.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim selectSQLTxt, orderbySQLTxt, whereSQLTxt, groupbySQLTxt As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebMobile
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSQLTxt = LIST_SQL
                        orderbySQLTxt = LIST_SQL_ORDER_BY
                        groupbySQLTxt = ""
                    Case Else
                        Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE clause is generated from the filter parameters, so each
                ' FilterArguments property the caller set becomes a condition.
                whereSQLTxt = Data.CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQLTxt, whereSQLTxt, orderbySQLTxt, groupbySQLTxt)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select

    End Function

    'Fetch Specific List
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Produces ID and [Purchase Order Number] pairs ordered by purchase-order number for combo
    ''' boxes, with the key aliased as ID for the base overload. The blank whereSQLTxt set in the
    ''' Case is replaced from filterArgs just after, so any predefined condition would have to be
    ''' added after that replacement.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As System.Data.DataTable
        Dim selectSQLTxt As String
        Dim whereSQLTxt As String
        Dim orderbySQLTxt As String
        Dim groupbySQLTxt As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupbySQLTxt = "" 'all non aggregated field names in select SQL
                whereSQLTxt = "" 'any predefined where clauses
                selectSQLTxt = "SELECT  [dbo].[PurchaseOrderImportFile].PurchaseOrderImportFileId As [ID], [dbo].[PurchaseOrderImportFile].PurchaseOrderNumber AS [Purchase Order Number] FROM [dbo].[PurchaseOrderImportFile]" 'must have a field call ID
                orderbySQLTxt = " ORDER BY [dbo].[PurchaseOrderImportFile]." & "PurchaseOrderNumber" & " ASC"

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSQLTxt = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectSQLTxt, whereSQLTxt, orderbySQLTxt, groupbySQLTxt)
    End Function

    ''' <summary>
    ''' Checks whether the row's FileName is unique within an already fetched DataTable, without a
    ''' database call. "FileName" is first translated through GetMappedFieldNames so it matches that
    ''' table's column names.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean
        Dim fieldNames As String() = {"FileName"}
        fieldNames = GetMappedFieldNames(fieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    'Fetch Specific List
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        ' Passes an empty ORDER BY to the two-argument overload.
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Builds the grid query: files inner-joined to their customer, so files whose CustomerId
    ''' matches no customer row are left out, and left-joined to any Order with the same customer
    ''' and PONumber plus its status. The left join returns one row per matching order, so two
    ''' orders sharing a PONumber for one customer give two rows for one file. A Nothing filterArgs
    ''' is replaced before OptionalStringArgument is read.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim selectSql As String
        Dim whereSql As String
        Dim groupBySql As String

        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT [dbo].[PurchaseOrderImportFile].PurchaseOrderImportFileId AS [ID], [dbo].[PurchaseOrderImportFile].PurchaseOrderNumber AS [Purchase Order Number], [dbo].[PurchaseOrderImportFile].PurchaseOrderVersion AS [Purchase Order Version], [dbo].[PurchaseOrderImportFile].FileName AS [File Name], [dbo].[PurchaseOrderImportFile].FileXML AS [File XML], [dbo].[PurchaseOrderImportFile].Processed AS [Processed], [dbo].[PurchaseOrderImportFile].DeletedDate AS [Deleted Date], [dbo].[PurchaseOrderImportFile].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Customer].CustomerID, [dbo].[Customer].CustomerDescription AS [Customer], [dbo].[PurchaseOrderImportFile].PurchaseOrderDate AS [Purchase Order Date], [dbo].[PurchaseOrderImportFile].PurchaseOrderRequiredDate AS [Purchase Order Required Date], [dbo].[PurchaseOrderImportFile].DownloadedDate AS [Downloaded Date], [dbo].[PurchaseOrderImportFile].VersionDate AS [Version Date] FROM [dbo].[PurchaseOrderImportFile]  INNER JOIN dbo.[Customer] ON [dbo].[PurchaseOrderImportFile].[CustomerId] = dbo.[Customer].[CustomerID]" 'must have a field call ID
                groupBySql = "" 'all non aggregated field names in select SQL
                selectSql = "SELECT [dbo].[PurchaseOrderImportFile].PurchaseOrderImportFileId AS [ID], [dbo].[PurchaseOrderImportFile].DownloadedDate AS [Downloaded Date], [dbo].[PurchaseOrderImportFile].PurchaseOrderNumber AS [Purchase Order Number], [dbo].[PurchaseOrderImportFile].PurchaseOrderVersion AS [Version], [dbo].[Customer].CustomerDescription AS [Customer], [dbo].[PurchaseOrderImportFile].FileName AS [File Name], [dbo].[PurchaseOrderImportFile].FileXML AS [File XML], [dbo].[PurchaseOrderImportFile].Processed AS [Processed], [dbo].[PurchaseOrderImportFile].DeletedDate AS [Deleted Date], [dbo].[PurchaseOrderImportFile].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Customer].CustomerID, [dbo].[Order].OrderDate, [dbo].[Order].RequiredDate, [dbo].[OrderStatus].OrderStatusDescription FROM [dbo].[PurchaseOrderImportFile]  INNER JOIN dbo.[Customer] ON [dbo].[PurchaseOrderImportFile].[CustomerId] = dbo.[Customer].[CustomerID] LEFT OUTER JOIN dbo.[Order] ON [dbo].[Customer].[CustomerID] = [dbo].[Order].[CustomerID] AND [dbo].[PurchaseOrderImportFile].[PurchaseOrderNumber] = [dbo].[Order].[PONumber] LEFT OUTER JOIN dbo.[OrderStatus] ON [dbo].[Order].[OrderStatusID] = dbo.OrderStatus.[OrderStatusID]"
                ' With UsePendingStatusForPORevisions on, the query also left-joins
                ' PendingPurchaseOrderLines and reports ISNULL(Processed, 0) as [Lines Processed],
                ' which is 0 when there is no pending line. The GROUP BY lists every selected
                ' column, which collapses duplicates: three pending lines all marked Processed = 1
                ' give one row, while lines with mixed flags give one row per distinct flag.
                If Registry.AppReg(mSysArgs).UsePendingStatusForPORevisions Then
                    selectSql =
"SELECT   PurchaseOrderImportFile.PurchaseOrderImportFileId AS [ID], CONVERT(VARCHAR(20), PurchaseOrderImportFile.DownloadedDate, 20) AS [Downloaded Date], PurchaseOrderImportFile.PurchaseOrderNumber, PurchaseOrderImportFile.PurchaseOrderVersion,
Customer.CustomerDescription AS Customer, PurchaseOrderImportFile.FileName AS [File Name], [Order].OrderDate, [Order].RequiredDate, [OrderStatus].OrderStatusDescription, PurchaseOrderImportFile.FileXML AS [File XML], PurchaseOrderImportFile.Processed AS [File Imported], ISNULL(PendingPurchaseOrderLines.Processed, 0) AS [Lines Processed]
FROM     PurchaseOrderImportFile INNER JOIN
Customer ON PurchaseOrderImportFile.CustomerId = Customer.CustomerID LEFT OUTER JOIN
[Order] ON Customer.CustomerID = [Order].CustomerID AND PurchaseOrderImportFile.PurchaseOrderNumber = [Order].PONumber LEFT OUTER JOIN
PendingPurchaseOrderLines ON [Order].OrderID = PendingPurchaseOrderLines.OrderId LEFT OUTER JOIN
dbo.[OrderStatus] ON [dbo].[Order].[OrderStatusID] = dbo.OrderStatus.[OrderStatusID]"
                    groupBySql = " GROUP BY PurchaseOrderImportFile.PurchaseOrderImportFileId, PurchaseOrderImportFile.DownloadedDate, PurchaseOrderImportFile.PurchaseOrderNumber, PurchaseOrderImportFile.PurchaseOrderVersion,
Customer.CustomerDescription, PurchaseOrderImportFile.FileName, PurchaseOrderImportFile.FileXML, PendingPurchaseOrderLines.Processed, PurchaseOrderImportFile.Processed
, [Order].OrderDate
, [Order].RequiredDate
, [OrderStatus].OrderStatusDescription"
                End If

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        ' The base FetchList assembles the select, where, order and group parts; orderBySql may be
        ' empty.
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql) 'orderBySql is only optional at this point
    End Function

    'Generic Fetch Code
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        'Check for own method name
        Select Case mSysArgs.ClientType
            ' No named data sets exist for local clients: every fetchName reaches Case Else and
            ' throws SystemException naming the fetch and this type. Only the Web branch can
            ' return data, from the provider.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebMobile
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    'PerformGenericOperation Interface-based methods
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        ' Local clients support no operation names: errmsg is set to a message naming the method
        ' and this type, and the method returns False instead of throwing as FetchDataSet does.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebMobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    'PerformGenericOperation DataSet-based methods
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        ' The DataSet overload follows the same rule, reporting the unsupported fetchName through
        ' errMsg and returning False.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebMobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsPurchaseOrderImportFiles() As List(Of PurchaseOrderImportFile)
        ' Passes Nothing as the filter, unlike PurchaseOrderImportFiles(), which passes a new
        ' FilterArguments, so no default DeletedDate parameter is supplied here.
        Return ListAsPurchaseOrderImportFiles(Nothing)
    End Function

    ''' <summary>
    ''' Uses the same query and object construction as PurchaseOrderImportFiles but returns the List
    ''' itself, so callers can add or remove items without copying.
    ''' </summary>
    Private Function ListAsPurchaseOrderImportFiles(filterArgs as IFilterArguments) As List(Of PurchaseOrderImportFile)
        Dim objCol As New List(Of PurchaseOrderImportFile)
        Dim datTable As System.Data.DataTable
        Dim selectSQLTxt As String
        Dim whereSQLTxt As String
        Dim newObj As PurchaseOrderImportFile
        Dim datRow As System.Data.DataRow

        selectSQLTxt = "SELECT  PurchaseOrderImportFileId, PurchaseOrderNumber, PurchaseOrderVersion, FileName, FileXML, Processed, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerId, PurchaseOrderDate, PurchaseOrderRequiredDate, DownloadedDate, VersionDate FROM [dbo].[PurchaseOrderImportFile]"
        whereSQLTxt = String.Empty

        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQLTxt, whereSQLTxt)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each datRow In datTable.Rows
            newObj = New PurchaseOrderImportFile(mSysArgs, mDbTransaction)
            newObj.OpenRecordByDataRow(datRow)
            objCol.Add(newObj)
        Next

        Return objCol
    End Function

    'List Functions by DeletedDate
    Public Function PurchaseOrderImportFilesByDeletedDate(value As Date) As System.Linq.IQueryable(Of PurchaseOrderImportFile)
        ' The ">=" operator keeps rows whose DeletedDate is on or after value. The other
        ' ByDeletedDate helpers build the same filter and differ only in the shape of the result.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.PurchaseOrderImportFiles(filterArgs)
    End Function

    ''' <summary>
    ''' Same inclusive DeletedDate bound, returned as the short list DataTable from ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same inclusive DeletedDate bound, returned as a List of fully loaded objects.
    ''' </summary>
    Public Function ListAsPurchaseOrderImportFilesByDeletedDate(value As Date) As List(Of PurchaseOrderImportFile)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsPurchaseOrderImportFiles(filterArgs)
    End Function

    ''' <summary>
    ''' Same inclusive DeletedDate bound, returned as combo pairs of ID and purchase-order number.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    'List Functions by CustomerId
    Public Function PurchaseOrderImportFilesByCustomerId(value As Integer, deletedDate As Date) As System.Linq.IQueryable(Of PurchaseOrderImportFile)
        ' Both the customer equality and the DeletedDate lower bound are set on one
        ' FilterArguments, so the query receives both conditions.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId("=") = value
        End With
        Return Me.PurchaseOrderImportFiles(filterArgs)
    End Function

    ''' <summary>
    ''' Customer and DeletedDate filters as above, returned through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByCustomerId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Customer and DeletedDate filters as above, returned as a List of loaded objects.
    ''' </summary>
    Public Function ListAsPurchaseOrderImportFilesByCustomerId(value As Integer, deletedDate As Date) As List(Of PurchaseOrderImportFile)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId("=") = value
        End With
        Return ListAsPurchaseOrderImportFiles(filterArgs)
    End Function

    ''' <summary>
    ''' Customer and DeletedDate filters as above, returned as combo pairs.
    ''' </summary>
    Public Function FetchListForComboControlByCustomerId(value As Integer, deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    'record count by DeletedDate
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        ' Counts through the base RecordCount with the same inclusive DeletedDate bound as the
        ' list helpers.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    'record count by CustomerId
    Public Function RecordCountByCustomerId(value As Integer, deletedDate As Date) As Integer
        ' Counts one customer's rows with the DeletedDate lower bound applied.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomerId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    'Open and SaveRecordData Functions

    'User-defined code below this line

    ' Methods Added to Generated Code

    Public Sub New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' This form is the one the class uses for its helper objects (Customer, list items,
    ''' InitDataRow, ReActivateRecord), so they share the caller's transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Sets ClassNameAsWords, which error messages such as DeleteRecord's use, and marks
        ' UsesDeletedDate for the base class.
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText

        'Signify that this class uses a DeletedDate checking flag - redefine (set to true) in New method if necessary
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        ' Gives the base open methods the full-column select, whose order matches mDataTableInit.
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Exposes the row as a dictionary for transport. Setting it creates a row if none exists,
    ''' copies the values in and rebuilds the object's state from them: OldId takes the incoming ID,
    ''' mbIsNew is True only when the key is 0, and RecordIsDeleted follows DeletedDate. A
    ''' dictionary with key 12 therefore prepares an UPDATE of row 12 on the next save.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                'Create a new record in the datarow
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = mDataRow("PurchaseOrderImportFileId") = 0
            RecordIsDeleted = DeletedDate <> EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema that every property reads. Key 0 marks a new record, strings
    ''' start empty, and dates start at EmptyDateValue so the getters without a DBNull check do not
    ''' meet DBNull. CustomerId starts at -1, the value the Customer property treats as no customer,
    ''' and CreatedDateTime has no default, which is why its getter checks for DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As New System.Data.DataColumn("PurchaseOrderImportFileId", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New System.Data.DataColumn("PurchaseOrderNumber", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New System.Data.DataColumn("PurchaseOrderVersion", GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New System.Data.DataColumn("FileXML", GetType(System.String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New System.Data.DataColumn("Processed", GetType(System.Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New System.Data.DataColumn("DeletedDate", GetType(System.DateTime))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)
            col = New System.Data.DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(col)
            col = New System.Data.DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
            col = New System.Data.DataColumn("CustomerId", GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New System.Data.DataColumn("PurchaseOrderDate", GetType(System.DateTime))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)
            col = New System.Data.DataColumn("PurchaseOrderRequiredDate", GetType(System.DateTime))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)
            col = New System.Data.DataColumn("DownloadedDate", GetType(System.DateTime))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)
            col = New System.Data.DataColumn("VersionDate", GetType(System.DateTime))
            col.DefaultValue = EmptyDateValue
            .Columns.Add(col)
        End With
    End Sub

    ''' <summary>
    ''' Each property setter records one parameter with the table name, column, DbType and the
    ''' operator passed as the optional argument, so .CustomerId("=") = 5 adds CustomerId = 5.
    ''' Getters read a stored value back with a fallback default, and the RangeSet methods add a
    ''' from/to pair on a date column.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The operator argument defaults to "=", so .Id() = 7 is the same as .Id("=") = 7;
        ''' IndexerName fixes the CLR name of this parameterised property as Id.
        ''' </summary>
        <System.Runtime.CompilerServices.IndexerName("Id")> _
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PurchaseOrderImportFileId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PurchaseOrderImportFileId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PurchaseOrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PurchaseOrderNumber", "")
            End Get
            Set(ByVal Value As String)
                ' String filters are sent as DbType.AnsiString, while the save parameters for the
                ' same columns use DbType.String.
                SetFilter(TABLE_NAME, "PurchaseOrderNumber", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PurchaseOrderVersion(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PurchaseOrderVersion", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PurchaseOrderVersion", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property FileName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, PurchaseOrderImportFile.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                ' The FileName filter uses DISPLAY_FIELDNAME as its column name, the same constant
                ' mDataTableInit uses.
                SetFilter(TABLE_NAME, PurchaseOrderImportFile.DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property FileXml(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FileXML", "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, "FileXML", DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property Processed(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Processed", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "Processed", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                ' Compares the timestamp bytes as DbType.Binary; IsTimeStampCurrent pairs this
                ' filter with an Id filter on OldId.
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomerId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "CustomerId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PurchaseOrderDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "PurchaseOrderDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "PurchaseOrderDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Sub PurchaseOrderDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "PurchaseOrderDate", fromDate, toDate)
        End Sub

        Public Property PurchaseOrderRequiredDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "PurchaseOrderRequiredDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "PurchaseOrderRequiredDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Sub PurchaseOrderRequiredDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "PurchaseOrderRequiredDate", fromDate, toDate)
        End Sub

        Public Property DownloadedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DownloadedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "DownloadedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Sub DownloadedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DownloadedDate", fromDate, toDate)
        End Sub

        Public Property VersionDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "VersionDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "VersionDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Sub VersionDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "VersionDate", fromDate, toDate)
        End Sub

        Public Sub New()
            MyBase.New()
            ' Every FilterArguments starts with the default DeletedDate parameter. Several methods
            ' here call ClearFilterParameters straight after construction, resetting the parameter
            ' list before adding their own conditions.
            Call AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

#Region " Other Methods "
    ''' <summary>
    ''' Returns files joined to their customer for display. The query adds no Processed condition,
    ''' so which rows come back depends on filterArgs alone. CreatedDateTime appears twice, as
    ''' [Downloaded Date] and as [Created Date], and a Nothing filter becomes a new FilterArguments.
    ''' </summary>
    Public Function FetchUnprocessedFiles(filterArgs As IFilterArguments, orderBySql As String) As System.Data.DataTable
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim selectSql As String =
"SELECT [dbo].[PurchaseOrderImportFile].PurchaseOrderImportFileId AS [ID], [dbo].[PurchaseOrderImportFile].CreatedDateTime AS [Downloaded Date], [dbo].[PurchaseOrderImportFile].PurchaseOrderNumber AS [Purchase Order Number], [dbo].[PurchaseOrderImportFile].PurchaseOrderVersion AS [Version], [dbo].[PurchaseOrderImportFile].VersionDate AS [Version Date], [dbo].[PurchaseOrderImportFile].CreatedDateTime AS [Created Date], [dbo].[Customer].CustomerDescription AS [Customer], [dbo].[PurchaseOrderImportFile].FileName AS [File Name], [dbo].[PurchaseOrderImportFile].FileXML AS [File XML], [dbo].[PurchaseOrderImportFile].Processed AS [Processed], [dbo].[PurchaseOrderImportFile].DeletedDate AS [Deleted Date], [dbo].[PurchaseOrderImportFile].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[Customer].CustomerID FROM [dbo].[PurchaseOrderImportFile]  INNER JOIN dbo.[Customer] ON [dbo].[PurchaseOrderImportFile].[CustomerId] = dbo.[Customer].[CustomerID]"

        Dim groupBySql As String
        ' With UsePendingStatusForPORevisions on, the pending-line status is added as in
        ' FetchList, and the GROUP BY collapses the duplicate rows that the left joins can
        ' produce.
        If Registry.AppReg(mSysArgs).UsePendingStatusForPORevisions Then
            selectSql =
"SELECT   PurchaseOrderImportFile.PurchaseOrderImportFileId AS [ID], PurchaseOrderImportFile.CreatedDateTime AS [Downloaded Date], PurchaseOrderImportFile.PurchaseOrderNumber, PurchaseOrderImportFile.PurchaseOrderVersion,
Customer.CustomerDescription AS Customer, PurchaseOrderImportFile.FileName AS [File Name], PurchaseOrderImportFile.FileXML AS [File XML], PurchaseOrderImportFile.Processed AS [File Imported], ISNULL(PendingPurchaseOrderLines.Processed, 0) AS [Lines Processed]
FROM     PurchaseOrderImportFile INNER JOIN
Customer ON PurchaseOrderImportFile.CustomerId = Customer.CustomerID LEFT OUTER JOIN
[Order] ON Customer.CustomerID = [Order].CustomerID AND PurchaseOrderImportFile.PurchaseOrderNumber = [Order].PONumber LEFT OUTER JOIN
PendingPurchaseOrderLines ON [Order].OrderID = PendingPurchaseOrderLines.OrderId"
            groupBySql = " GROUP BY PurchaseOrderImportFile.PurchaseOrderImportFileId, PurchaseOrderImportFile.CreatedDateTime, PurchaseOrderImportFile.PurchaseOrderNumber, PurchaseOrderImportFile.PurchaseOrderVersion,
Customer.CustomerDescription, PurchaseOrderImportFile.FileName, PurchaseOrderImportFile.FileXML, PendingPurchaseOrderLines.Processed, PurchaseOrderImportFile.Processed"

        End If

        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Fetches only the requested properties through the base FetchListWithProperties and wraps
    ''' each row in a new object. Callers should read only the properties they asked for, because
    ''' other columns hold whatever OpenRecordByDataRow leaves for them.
    ''' </summary>
    Public Function ListAsPurchaseOrderImportFilesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PurchaseOrderImportFile)
        Dim objCol As New List(Of PurchaseOrderImportFile)
        Dim datTable As DataTable = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim newObj As PurchaseOrderImportFile
        Dim datRow As DataRow

        For Each datRow In datTable.Rows
            newObj = New PurchaseOrderImportFile(mSysArgs, mDbTransaction)
            newObj.OpenRecordByDataRow(datRow)
            objCol.Add(newObj)
        Next

        Return objCol
    End Function

    ''' <summary>
    ''' Uses the sysArgs argument and a Nothing transaction rather than this object's.
    ''' MAX(VersionDate) is formatted in SQL as style 105 (dd-mm-yyyy) plus style 108 (hh:mi:ss),
    ''' and that text is converted back to a DateTime by ExecuteScalar, with EmptyDateValue as the
    ''' default passed for a missing result.
    ''' </summary>
    Public Function GetHighestVersionDateFromPurchaseOrderNumber(sysArgs As Torvovia.Interfaces.ISystemArguments, purchaseOrderNumber As String) As Date
        Dim selectSQL As String = _
"SELECT CONVERT(varchar, MAX(VersionDate), 105) + ' ' + CONVERT(varchar, MAX(VersionDate), 108) AS VersionDate 
FROM dbo.PurchaseOrderImportFile "
        Dim filterArgs As New FilterArguments
        ' The condition is added with AddParameter and TABLE_NAME instead of the typed
        ' PurchaseOrderNumber property, and the WHERE text is built from FilterParameters.
        filterArgs.AddParameter(TABLE_NAME, "PurchaseOrderNumber", DbType.AnsiString, purchaseOrderNumber, "=")
        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs.FilterParameters)

        Using myDbCommand As DbCommand = Data.CreateCommand(sysArgs, Nothing, filterArgs, selectSQL, whereSQL, String.Empty, String.Empty)
            Return Data.ExecuteScalar(Of DateTime)(sysArgs, myDbCommand, EmptyDateValue)
        End Using
    End Function
#End Region

End Class
