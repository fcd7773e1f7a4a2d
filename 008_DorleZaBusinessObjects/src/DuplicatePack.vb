' Maps one row of the DuplicatePack SQL table onto a business object built on BaseBusinessClass.
' Each row pairs an original pack number and harvest date with a duplicate pack number and date
' and the original picker. Field values live in mDataRow, whose columns and defaults come from
' mDataTableInit; the typed properties read and write that row, and OpenRecord, SaveRecord and
' DeleteRecord move it between the object and the database. The save, delete and ListAsDataTable
' paths first check mSysArgs.ClientType: remote clients hand the object to
' mSysArgs.DalvaVanProvider, and local clients run SQL through mDb inside mDbTransaction. Local
' updates use the ConcurTimeStamp column for optimistic concurrency, and the nested
' FilterArguments class builds the WHERE conditions that the query methods pass on.
Option Strict On
Option Explicit On

Imports System.Text
Imports System.Linq
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Each instance holds one DuplicatePack row in mDataRow. Local clients go to SQL through mDb
''' and mDbTransaction, and remote clients go through mSysArgs.DalvaVanProvider.
''' </summary>
<DataContract()> Public Class DuplicatePack
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Column name of the pack number. It is reused as the DataTable column, the SQL insert column,
    ''' the parameter name, the filter field, and the value of both FindMember and DisplayMember, so
    ''' renaming it changes all of those together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "OriginalPackNumber"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, so it appears in the error texts built from
    ''' ClassNameAsWords, and it is also used directly in the DeleteChildren error message.
    ''' </summary>
    Public Const ClassNameToText As String = "Duplicate Pack"


#Region "class variables declaration"

    ''' <summary>
    ''' Name of table in database used to store data for this class
    ''' </summary>
    ''' <remarks></remarks>
    Public Const TABLE_NAME As String = "[dbo].[DuplicatePack]"
    ''' <summary>
    ''' Cached Picker behind the OriginalPicker property. It is created on first read and reloaded
    ''' whenever its ID no longer matches OriginalPickerId.
    ''' </summary>
    Private _originalPicker As Picker
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Error text that ValidateRecordUsingDatabase attaches to the timestamp field when
    ''' IsTimeStampCurrent reports that the stored row has changed since it was read.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Non-empty, so SaveRecord always reads the new timestamp back after a local save, and
    ''' IsTimeStampCurrent always runs its database check rather than returning True early.
    ''' </summary>
    Private Const ConcurTimeStampFieldName As String = FieldNames.ConcurTimeStamp
    ''' <summary>
    ''' Select used by ListAsDataTable for the default case. The pack number comes back under the
    ''' spaced alias "Original Pack Number", and LIST_SQL_ORDER_BY is appended to sort by it.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DuplicatePackId, OriginalPackNumber As [Original Pack Number] FROM [dbo].[DuplicatePack]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OriginalPackNumber"

#End Region

#Region "CreateInstanceOfFilterArguments procedure"

    ''' <summary>
    ''' Returns the nested FilterArguments, whose constructor adds the default DeletedDate
    ''' parameter, so base-class code that asks for a filter gets the same starting filter as the
    ''' methods in this class.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New DuplicatePack.FilterArguments
    End Function

#End Region

#Region "GetPropertysFieldName function"

    ''' <summary>
    ''' Translates a property's member name into its database column for filter expressions. For
    ''' example, a member named "ID" yields "DuplicatePackId" and "OriginalPackNumber" yields
    ''' DISPLAY_FIELDNAME; the match is on m.Name only, so the declaring type is ignored. Any member
    ''' outside the listed nine throws NotSupportedException, rather than returning a guessed
    ''' column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Dim memberName As String = m.Name

        Select Case memberName
            Case Is = "ID"
                Return "DuplicatePackId"

            Case "OriginalPackNumber" : Return DuplicatePack.DISPLAY_FIELDNAME
            Case Is = "OriginalPackHarvestDate" : Return "OriginalPackHarvestDate"
            Case Is = "DuplicatePackNumber" : Return "DuplicatePackNumber"
            Case Is = "DuplicatePackHarvestDate" : Return "DuplicatePackHarvestDate"
            Case Is = "OriginalPickerId" : Return "OriginalPickerId"
            Case Is = "DeletedDate" : Return "DeletedDate"
            Case Is = "CreatedDateTime" : Return "CreatedDateTime"
            Case Is = "ConcurTimeStamp" : Return "ConcurTimeStamp"

            Case Else
                Throw New System.NotSupportedException("Using the property '" & memberName & "' in filter expressions is not supported.")
        End Select

    End Function

#End Region

#Region "GenericUIEnabled Property Method"

    ''' <summary>
    ''' Fixed at False for this class. BaseBusinessClass reads this property, and nothing here
    ''' changes it at run time.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "ToString function"

    ''' <summary>
    ''' Delegates to UniqueDescription, so anything that formats the object as text (list boxes,
    ''' string concatenation) shows the pack number.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

#End Region

#Region "UniqueDescription read only property"

    ''' <summary>
    ''' The builder is empty when the Length test runs, so no separator is added. The result is just
    ''' the current OriginalPackNumber, for example "P1042". A freshly added record gives "" because
    ''' that column defaults to an empty string.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sDesc As New StringBuilder
            If sDesc.Length > 0 Then sDesc.Append(", ")
            sDesc.Append(Me.OriginalPackNumber)

            Return sDesc.ToString

        End Get
    End Property

#End Region

#Region "FindMember read only string property"

    ''' <summary>
    ''' Find lookups and display binding both use the pack number column. Key binding uses
    ''' DuplicatePackId, which the next two properties return.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#End Region

#Region "PrimaryKeyFieldName read only string property"

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "DuplicatePackId"
        End Get
    End Property

#End Region

#Region "ValueMember read only string property"

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "DuplicatePackId"
        End Get
    End Property

#End Region

#Region "DisplayMember read only string property"

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#End Region

#Region "TableName read only string property"

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

#Region "ObjectHasBeenUpdated read only property"

    ''' <summary>
    ''' Passes straight through to the base implementation; no DuplicatePack field is consulted.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "IBusinessClassBase_ID property method"

    ''' <summary>
    ''' Returns the value held within the DuplicatePackId field on the mDataRow 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key is reported as 0, the same value Clone writes and that OpenRecord and
            ' mbIsNew detection treat as "no record yet".
            If IsDBNull(mDataRow.Item("DuplicatePackId")) Then
                Return 0
            Else
                Return mDataRow.Item("DuplicatePackId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull both store DBNull, which the getter then reports as 0; any other
            ' value is stored unconverted into the Int32 column.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("DuplicatePackId") = System.DBNull.Value
            Else
                mDataRow.Item("DuplicatePackId") = Value
            End If

        End Set
    End Property

#End Region

#Region "OriginalPackNumber AddNew, Clone, Exists and New Property Methods"

    ''' <summary>
    ''' Returns the value held within the OriginalPackNumber field on the mDataRow
    '''  and assigns a value to this field within the mDataRow as well
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Original Pack Number")> _
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), _
    System.ComponentModel.DataAnnotations.StringLength(10), _
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Original Pack Number is required")>
    Public Property OriginalPackNumber() As String
        Get
            ' CStr of the row value. New rows return "" from the column default rather than
            ' DBNull. The setter trims, so "  P1042 " is stored as "P1042"; trimming Nothing with
            ' VB's Trim yields "".
            Return CStr(mDataRow.Item(DuplicatePack.DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            mDataRow.Item(DuplicatePack.DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

#End Region

#Region "OriginalPackHarvestDate AddNew, Clone, Exists and New Property Methods"

    ''' <summary>
    ''' Returns the value held within the OriginalPackHarvestDate field on the mDataRow
    '''  and assigns a value to this field within the mDataRow as well
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Original Pack Harvest Date")> _
    <RadPropertyKey(TABLE_NAME, "OriginalPackHarvestDate"), _
            System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), _
System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Original Pack Harvest Date is required"), _
RadListFilter(True, 0)>
    Public Property OriginalPackHarvestDate() As Date
        Get
            ' New rows hold Constants.EmptyDateValue from the column default. ValidateRecord
            ' compares against that same value to decide the date is missing.
            Return CDate(mDataRow.Item("OriginalPackHarvestDate"))
        End Get
        Set(ByVal Value As Date)
            mDataRow.Item("OriginalPackHarvestDate") = Value
        End Set
    End Property

#End Region

#Region "DuplicatePackNumber AddNew, Clone, Exists and New Property Methods"

    ''' <summary>
    ''' Returns the value held within the DuplicatePackNumber field on the mDataRow
    '''  and assigns a value to this field within the mDataRow as well
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Duplicate Pack Number")> _
    <RadPropertyKey(TABLE_NAME, "DuplicatePackNumber"), _
    System.ComponentModel.DataAnnotations.StringLength(10), _
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Duplicate Pack Number is required")>
    Public Property DuplicatePackNumber() As String
        Get
            ' Stored trimmed like OriginalPackNumber. ValidateRecord reports an empty result of
            ' that trim as a missing duplicate pack number.
            Return CStr(mDataRow.Item("DuplicatePackNumber"))
        End Get
        Set(ByVal Value As String)
            mDataRow.Item("DuplicatePackNumber") = Trim(Value)
        End Set
    End Property

#End Region

#Region "DuplicatePackHarvestDate AddNew, Clone, Exists and New Property Methods"

    ''' <summary>
    ''' Returns the value held within the DuplicatePackHarvestDate field on the mDataRow
    '''  and assigns a value to this field within the mDataRow as well
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Duplicate Pack Harvest Date")> _
    <RadPropertyKey(TABLE_NAME, "DuplicatePackHarvestDate"), _
            System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), _
System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Duplicate Pack Harvest Date is required"), _
RadListFilter(True, 0)>
    Public Property DuplicatePackHarvestDate() As Date
        Get
            ' Defaults to Constants.EmptyDateValue on a new row; ValidateRecord rejects that value
            ' as unspecified.
            Return CDate(mDataRow.Item("DuplicatePackHarvestDate"))
        End Get
        Set(ByVal Value As Date)
            mDataRow.Item("DuplicatePackHarvestDate") = Value
        End Set
    End Property

#End Region

#Region "OriginalPickerId AddNew, Clone, Exists and New Property Methods"

    ''' <summary>
    ''' Returns the value held within the OriginalPickerId field on the mDataRow
    '''  and assigns a value to this field within the mDataRow as well
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Original Picker")> _
    <RadPropertyKey(TABLE_NAME, "OriginalPickerId"), _
System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Original Picker is required"), _
System.ComponentModel.DataAnnotations.UIHint("DDLPickers"), _
RadListFilter(True, 0)>
    Public Property OriginalPickerId() As Integer
        Get
            ' CInt of the row value. The column defaults to -1, the value OriginalPicker treats as
            ' "no picker", and the DDLPickers UI hint supplies the picker list for editing.
            Return CInt(mDataRow.Item("OriginalPickerId"))
        End Get
        Set(ByVal Value As Integer)
            mDataRow.Item("OriginalPickerId") = Value
        End Set
    End Property

#End Region

#Region "OriginalPicker AddNew, Clone, Exists and New Property Methods"

    ''' <summary>
    ''' Returns the Picker represented by the OriginalPickerId field on the mDataRow
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property OriginalPicker() As Picker
        Get
            ' Lazily builds the cached Picker on the current transaction and blanks it with
            ' AddNew, so the first comparison below always has an ID to test against.
            If _originalPicker Is Nothing Then
                _originalPicker = New Picker(Me.mSysArgs, mDbTransaction)
                _originalPicker.AddNew()
            End If
            With _originalPicker
                ' Reloads only when the cached picker's ID differs from OriginalPickerId. For
                ' example, with the cache on picker 7 and OriginalPickerId changed to 12,
                ' OpenRecord(12) runs; -1 gives a blank Picker instead. A failed open clears the
                ' cache before throwing, so the next read retries from scratch.
                If CInt(.ID) <> OriginalPickerId Then
                    If OriginalPickerId = -1 Then
                        .AddNew()
                    Else
                        Dim mResult As IMethodResult = .OpenRecord(OriginalPickerId)
                        If mResult.Result <> IMethodResult.MethodResultStatus.OK Then
                            _originalPicker = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _originalPicker
        End Get
    End Property

#End Region

#Region "DeletedDate AddNew, Clone, Exists and New Property Methods"

    ''' <summary>
    ''' Returns the value held within the DeletedDate field on the mDataRow
    '''  and assigns a value to this field within the mDataRow as well
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate"), _
    System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            ' CDate of the row value. Rows start at Constants.EmptyDateValue, which marks a live
            ' record; any other value marks it deleted.
            Return CDate(mDataRow.Item("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' Date defaults (Nothing) are normalised to EmptyDateValue so there is only one "not
            ' deleted" value. RecordIsDeleted is kept in step: setting today's date makes it True,
            ' and setting EmptyDateValue or Nothing makes it False.
            If Value = CDate(Nothing) Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            Me.RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow.Item("DeletedDate") = Value
        End Set
    End Property

#End Region

#Region "CreatedDateTime read only AddNew, Clone, Exists and New Property Methods"

    ''' <summary>
    ''' Returns the Date Record was initially Created
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime"), _
    System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so it is DBNull until AddNew stamps Date.Now or a load
            ' fills it; DBNull is returned as Nothing, i.e. Date.MinValue.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow.Item("CreatedDateTime"))
            End If
        End Get
    End Property

#End Region

#Region "ConcurTimeStamp read only AddNew, Clone, Exists and New Property Methods"

    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <System.ComponentModel.DataAnnotations.UIHintAttribute("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow.Item("ConcurTimeStamp") = Value

        End Set
    End Property

#End Region

#Region "AddNew procedure"

    ''' <summary>
    ''' Set our record to new, Reset Fields/Default Values
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        ' Resets the record state before the row is rebuilt. mbIsNew makes the next save an
        ' INSERT, OldId 0 clears the key used by update and timestamp checks, and RecordIsDeleted
        ' starts False to match the EmptyDateValue set below.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        'create a new datarow to hold our data
        mDataRow = CreateDataRow()
        'new datarow fields defauled where required in mDataTableInit 
        'set up datarow so that certain fields are defaulted when record is added 
        mDataRow.Item("CreatedDateTime") = Date.Now()
        ' Marks the new record as live. CreatedDateTime above is kept only in the row, because
        ' CreateInsertDbCommand does not list that column.
        mDataRow.Item("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub
#End Region

#Region "Clone procedure"

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Every field except the key is kept, so the
    ''' next SaveRecord inserts a new row with the same values. The insert reads back a fresh
    ''' identity and timestamp.
    ''' </summary>
    Public Overrides Sub Clone()
        'Flag new record being cloned
        mbIsNew = True
        'no time stamp for new record being cloned
        OldId = 0
        'clear our primary key, all else is the same
        mDataRow.Item("DuplicatePackId") = 0

    End Sub

#End Region

#Region "RecordExists (by filter args) function"

    ''' <summary>
    ''' No class-specific filtering is added; the base implementation runs the existence test for
    ''' the given filter.
    ''' </summary>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

#End Region

#Region "RecordExists (by key value) function"

    ''' <summary>
    ''' DBNull means "no key" and returns False without a query. Any other value goes through CInt,
    ''' so a non-numeric value throws rather than returning False.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim myArgs As New FilterArguments()
            With myArgs
                ' The filter is cleared before the key is set, so the test looks only at
                ' DuplicatePackId and does not rely on what the FilterArguments constructor added.
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return RecordExists(myArgs)
        End If
    End Function

#End Region

#Region "InitDataRow procedure"

    ''' <summary>
    ''' Initialise Data Row to hold new record
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway DuplicatePack supplies a blank row carrying this class's column defaults,
        ' for example -1 for OriginalPickerId. The base overload then initialises the caller's row
        ' from it, using the FieldNames column list.
        Dim row As System.Data.DataRow = New DuplicatePack(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub

#End Region

#Region "GetIdByCode function"

    ''' <summary>
    ''' Typed wrapper that fixes the key type to Integer for the base lookup by code.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region "GetFieldNames overrides function"

    ''' <summary>
    ''' Same nine columns, in the same order, as mDataTableInit and the open-record select.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#End Region

#Region "OpenRecord (by value) function"

    ''' <summary>
    ''' An Id of 0 is refused with a Failed result and no query. CInt(Nothing) is also 0, so a
    ''' missing value takes the same path; non-numeric values throw from CInt.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim myArgs As New FilterArguments
            With myArgs
                ' Clears the filter so the lookup is by DuplicatePackId alone before the base
                ' method loads the matching row.
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(myArgs)
        End If
    End Function

#End Region

#Region "OpenRecord (by filter args) function"

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region "SaveRecord overrides function"

    ''' <summary>
    ''' The parameterless overload defers to the base class, which chooses how the overload below is
    ''' called.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Returns MethodResult to indicate a problem or not
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' 
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        ' Saves the current row. Remote clients send the whole object to the provider. Local
        ' clients validate, skip unchanged rows, run the INSERT or UPDATE, and then refresh the
        ' key and timestamp. On a remote save, the result carries the provider's outcome; on a
        ' local save it also carries validation errors or a concurrency failure.
        Dim mResult As IMethodResult = New MethodResult
        Dim rsAction As IObjectEvents.zalbeRexAction
        ' The action is fixed before saving because mbIsNew is cleared after a successful insert,
        ' and the audit and broadcast need to know whether this was a new record.
        If mbIsNew Then
            rsAction = IObjectEvents.zalbeRexAction.NewRecord
        Else
            rsAction = IObjectEvents.zalbeRexAction.UpdateRecord
        End If

        Select Case mSysArgs.ClientType
            ' Remote path: no local validation or SQL. Events are broadcast only when the provider
            ' reports success; a false return becomes Unexpected, with the provider's error text
            ' in ErrorMessage.
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.RemoteAppServerClient
                Dim remoteResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, remoteResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(rsAction, ID)
                    End If
                    remoteResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.Unexpected
                End If
                Return remoteResult

            Case Else
                ' Cleared up front so that callers see True only when this save hits a concurrency
                ' mismatch below.
                ReOpenRequired = False

                ' Field checks and the database timestamp check are collected into one list, so a
                ' caller gets every problem at once in a single MethodResult.
                Dim myErrors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(myErrors)

                If myErrors.Count > 0 Then
                    Return New MethodResult(myErrors)
                End If

                ' No SQL runs for an unchanged row. Running the UPDATE would produce a new row
                ' version, and other open copies would then fail their next save.
                If Not HasChanges Then
                    'return here if not changes made, otherwise record time-stamp would change
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                End If

                'attempt to create and execute SQL statement(s)
                Try

                    ' The command choice follows mbIsNew, and the same flag controls the timestamp
                    ' parameter direction, so insert SQL and parameters always agree.
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    Dim rowsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)

                    ' The UPDATE matches only when both the key and the old timestamp still match,
                    ' so 0 rows means another save got there first. ReOpenRequired tells the
                    ' caller to reload before editing again.
                    If rowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    'set our primary key for an insert
                    If mbIsNew Then
                        ' The insert's second statement put SCOPE_IDENTITY() into ReturnId.
                        ' Copying it into the row before AcceptChanges lets ID, the audit and the
                        ' broadcast use the new key.
                        mDataRow.Item("DuplicatePackId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    'load our time stamp for update AND insert, if we have one
                    If Me.ConcurTimeStampFieldName.Length > 0 Then
                        ' Stores the row version the database now holds, so the next update's
                        ' WHERE on ConcurTimeStamp matches this save rather than the previous one.
                        mDataRow.Item(Me.ConcurTimeStampFieldName) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    'added by request
                    SaveRecordAudit(rsAction)

                    ' Marks the row as clean. Together with OldId = ID below, this makes
                    ' HasChanges False until the next edit.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(rsAction, ID)
                    End If
                    'reset our old_id so we can force an update if we want to, 
                    'this also sets HasChanges to false.
                    OldId = ID
                    'change this record's state from new to not new
                    mbIsNew = False
                    ' Only reached when the command, audit and row refresh all succeeded; any
                    ' exception in that sequence skips this line.
                    mResult.Result = IMethodResult.MethodResultStatus.OK

                Catch ex As Exception
                    ' Any failure inside the try, including the SQL or the audit, is wrapped with
                    ' the exception. mbIsNew and OldId keep their old values, so a retry repeats
                    ' the same insert or update.
                    mResult = New MethodResult("Error Saving Duplicate Pack", ex)
                End Try


                Return mResult
        End Select
    End Function

#End Region

#Region "SaveCheckedListData overrides function"

    ''' <summary>
    ''' Applies a checked-list edit by record key. Remote clients delegate the whole call. Locally,
    ''' each checked key without a record gets a new default record saved without events, and each
    ''' unchecked key with a record is deleted. The first failure returns at once, and earlier
    ''' changes in the loop are not undone.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.RemoteAppServerClient
                Dim remoteResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, remoteResult.ErrorMessage) Then
                    remoteResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.Unexpected
                End If
                Return remoteResult

            Case Else
                Dim parentObjectId As Integer = CType(parentId, Integer)
                Dim myArgs As New FilterArguments()
                With myArgs
                    ' For example, checked {3, 8} with 3 existing saves one new record for 8.
                    ' AddNew resets this same instance, so any record it held is discarded first.
                    For ix As Integer = 0 To checkedValues.Length - 1
                        Dim value As Integer = CType(checkedValues(ix), Integer)
                        'need to add one for this id
                        .ClearFilterParameters()
                        .Id("=") = value
                        If Not Me.RecordExists(myArgs) Then
                            Me.AddNew()
                            Dim myResult As IMethodResult = Me.SaveRecord(False)
                            If myResult.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return myResult
                            End If
                        End If
                    Next
                    ' EnforceDelete is set on this instance before the delete, and it stays set
                    ' after the method returns. The delete runs with warnings ignored and no
                    ' broadcast.
                    For ix As Integer = 0 To unCheckedValues.Length - 1
                        Dim value As Integer = CType(unCheckedValues(ix), Integer)
                        .ClearFilterParameters()
                        .Id("=") = value
                        If Me.RecordExists(myArgs) Then
                            'ensure record is deleted
                            Me.EnforceDelete = True
                            'and remove it
                            Dim myResult As IMethodResult = Me.DeleteRecordsByFilterArguments(myArgs, broadCastEvents:=False, ignoreWarnings:=True)
                            If myResult.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return myResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        End Select

    End Function

#End Region

#Region "HasChanges read only property"

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region "Save Record Procedures and Functions"

    ''' <summary>
    ''' Returns the complete save command: the SQL text chosen by mbIsNew plus the field, timestamp
    ''' and ReturnId parameters. bIsInsert only sets the timestamp parameter's direction, so
    ''' SaveRecord passes mbIsNew to keep the two in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            'return sql insert command required to insert our record
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            'return sql update command required to update our existing record
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        'add calling object's suplied sql insert/update statement parameters
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        'build insert statement
        Dim sSql As New StringBuilder
        sSql.Append("INSERT INTO [dbo].[DuplicatePack](")
        sSql.Append(DuplicatePack.DISPLAY_FIELDNAME)
        sSql.Append(", OriginalPackHarvestDate")
        sSql.Append(", DuplicatePackNumber")
        sSql.Append(", DuplicatePackHarvestDate")
        sSql.Append(", OriginalPickerId")
        sSql.Append(", DeletedDate")
        sSql.Append(") VALUES(")
        sSql.Append(" @OriginalPackNumber")
        sSql.Append(", @OriginalPackHarvestDate")
        sSql.Append(", @DuplicatePackNumber")
        sSql.Append(", @DuplicatePackHarvestDate")
        sSql.Append(", @OriginalPickerId")
        sSql.Append(", @DeletedDate")

        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DuplicatePack] WHERE DuplicatePackId= SCOPE_IDENTITY()")
        'create our DbCommand object
        CreateInsertDbCommand = myDb.GetSqlStringCommand(sSql.ToString)

    End Function

    ''' <summary>
    ''' Updates by OldId rather than the current ID, and only where the stored timestamp equals the
    ''' one sent. For example, OldId 42 with a stale timestamp changes 0 rows. The follow-up SELECT
    ''' reads back the new row version and returns 42 as ReturnId.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSql As New StringBuilder
        sSql.Append("UPDATE [dbo].[DuplicatePack] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        sSql.Append(" WHERE DuplicatePackId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DuplicatePack] WHERE DuplicatePackId=@WhereId")
        'create our DbCommand object
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' Parameter names match the @ placeholders in both the insert text and the SET list from
        ' SaveRecordUpdateSQLGet. Values come from the typed properties, so the strings are
        ' already trimmed.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.OriginalPackNumber)
        myDb.AddInParameter(myDbCommand, "OriginalPackHarvestDate", DbType.DateTime, Me.OriginalPackHarvestDate)
        myDb.AddInParameter(myDbCommand, "DuplicatePackNumber", DbType.String, Me.DuplicatePackNumber)
        myDb.AddInParameter(myDbCommand, "DuplicatePackHarvestDate", DbType.DateTime, Me.DuplicatePackHarvestDate)
        myDb.AddInParameter(myDbCommand, "OriginalPickerId", DbType.Int32, Me.OriginalPickerId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        'add ConcurTimeStamp parameters for update and insert
        Dim ConcurTimeStampParameter As System.Data.SqlClient.SqlParameter
        ' Added through SqlCommand directly, so the DbCommand from myDb must be a SqlCommand or
        ' the DirectCast throws InvalidCastException.
        ConcurTimeStampParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' An insert has no prior version, so the parameter is output only. An update sends the
        ' current timestamp for the WHERE test and receives the new one through the same
        ' parameter.
        If bIsInsert Then
            ConcurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            ConcurTimeStampParameter.Direction = ParameterDirection.InputOutput
            ConcurTimeStampParameter.Value = ConcurTimeStamp
        End If
        'add our return parameter for all inserts
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region "ValidateRecord function"

    ''' <summary>
    ''' Returns one entry per missing required field, keyed by column name; an empty list means the
    ''' record may be saved. A fresh AddNew record fails the pack number and both date checks, since
    ''' its defaults are "" and EmptyDateValue.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

        Dim errorList As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.OriginalPackNumber) Then
            errorList.Add(New ValidateRecordResult(DuplicatePack.DISPLAY_FIELDNAME, "Original Pack Number must be specified."))
        End If

        If Me.OriginalPackHarvestDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            errorList.Add(New ValidateRecordResult("OriginalPackHarvestDate", "Original Pack Harvest Date must be specified."))
        End If

        If String.IsNullOrEmpty(Me.DuplicatePackNumber) Then
            errorList.Add(New ValidateRecordResult("DuplicatePackNumber", "Duplicate Pack Number must be specified."))
        End If

        If Me.DuplicatePackHarvestDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
            errorList.Add(New ValidateRecordResult("DuplicatePackHarvestDate", "Duplicate Pack Harvest Date must be specified."))
        End If

        ' Only 0 counts as unspecified here; the -1 column default is a different value and is not
        ' caught by this test.
        If Me.OriginalPickerId = 0 Then
            errorList.Add(New ValidateRecordResult("OriginalPickerId", "Original Picker must be specified."))
        End If


        Return errorList

    End Function

#End Region

#Region "Property Accessor Methods and Overrides"

#Region "ValidateRecordUsingDatabase procedure"

    'Any validation we can only do via a database lookup
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Adds a concurrency error keyed to the timestamp field when the stored row no longer
        ' matches, so SaveRecord stops before sending the UPDATE.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(Me.ConcurTimeStampFieldName, ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

#Region "IsTimeStampCurrent override function"

    ''' <summary>
    ''' Asks the base class whether a row exists with key OldId and the timestamp held in mDataRow.
    ''' The field name is never empty here, so this check always runs; an empty name would skip it
    ''' and return True.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If Me.ConcurTimeStampFieldName.Length = 0 Then
            Return True
        Else
            Dim myArgs As New FilterArguments
            With myArgs
                .ClearFilterParameters()
                .Id("=") = CInt(OldId)
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(myArgs)
        End If
    End Function

#End Region

#End Region

#Region "DeleteRecord procedure"

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Object.Equals matches only a boxed Integer 0; for example a Long 0 is not equal and goes
        ' on to OpenRecord, which rejects it through CInt.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where DuplicatePackId has not been specified.")
        End If

        'DeleteRecordOK will check for Warnings & Errors
        Select Case mSysArgs.ClientType
            ' Remote path: the provider does the checks and the delete, and receives
            ' EnforceDelete. Events are broadcast only when the provider reports success.
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.RemoteAppServerClient
                Dim remoteResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, remoteResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    End If
                    remoteResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    remoteResult.Result = IMethodResult.MethodResultStatus.Unexpected
                End If
                Return remoteResult

            Case Else
                ' Local delete order: open the record, check DeleteRecordOK, delete children, run
                ' the delete command, and then set state, audit and broadcast. Any step that fails
                ' returns its result and skips the rest. Exceptions are turned into error results
                ' below.
                Try
                    Dim remoteResult As IMethodResult
                    'ensure record is ready for deleting
                    remoteResult = OpenRecord(value)
                    'exit if we could not locate record for deleting
                    If remoteResult.Result = IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    End If
                    If remoteResult.Result <> IMethodResult.MethodResultStatus.OK Then Return remoteResult
                    'check if we need to delete child records or not
                    remoteResult = DeleteRecordOK(value, True)
                    If remoteResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return remoteResult
                    End If

                    ' CInt is applied to the key before it goes to DeleteChildren. Values that
                    ' passed OpenRecord have already succeeded through CInt.
                    remoteResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If remoteResult.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return remoteResult
                    End If

                    Dim myArgs As New FilterArguments
                    With myArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        'perform the actual deletion
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(myArgs)
                            ' The rows-affected count is not inspected; the record counts as
                            ' deleted once the command runs without an exception.
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    Me.RecordIsDeleted = True
                    'added by request
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                Catch ex As Exception
                    If TypeOf ex Is System.Data.SqlClient.SqlException Then
                        ' An SqlException with this Number gets the foreign-key wording
                        ' from CoreApplication. Every other exception gets the generic message
                        ' with ex.Message.
                        If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    ' Any exception that is not a SqlException with Number 547 lands here, with
                    ' its message appended to the fixed prefix.
                    Return New MethodResult("Error Deleting 'Duplicate Pack' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

#End Region

#Region "DeleteRecordOK procedure"

    ''' <summary>
    ''' Returns MethodResult object indicating whether Delete can happen.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        'check Warnings & Errors

        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failed)
        ' Reports whether a delete may go ahead. Remote clients get the provider's verdict along
        ' with its error and warning text. Locally, an error message fails first; otherwise
        ' ignoreWarnings returns a fresh OK; otherwise a warning fails; and with neither message
        ' the result becomes OK.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.RemoteAppServerClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else
                Dim sName As String = Me.ClassNameAsWords
                'not possible to delete this item if it does not exist on the database
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.OK

        End Select

        Return result

    End Function

#End Region

#Region "DeleteRecordsByIds function"

    ''' <summary>
    ''' Gives the base routine a fresh DuplicatePack built from mSysArgs only, so the deletes do not
    ''' run under this instance's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Dim myData As New DuplicatePack(Me.mSysArgs)
        Return DeleteRecordsByIds(myData, ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#End Region

#Region "DeleteAllRecords function"

    ''' <summary>
    ''' Uses a new FilterArguments, still carrying its constructor's default DeletedDate parameter,
    ''' with events off and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim myArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(myArgs, False, False)
    End Function

#End Region

#Region "DeleteChildren procedure"

    ''' <summary>
    ''' Returns MethodResult as to whether deletion of child classes has been successful
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' This class declares no child tables, so the method always returns OK and the Catch block
        ' is never reached.
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & ClassNameToText, ex)
        End Try

    End Function

#End Region

#Region "Delete Record Methods"

    ''' <summary>
    ''' Returns a fresh filter for the bulk deletes. With EnforceDelete set, the parameters from the
    ''' FilterArguments constructor are cleared before the caller adds its own condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim myArgs As New FilterArguments()
        'if we can delete this record further checks will not be required!
        If Me.EnforceDelete Then myArgs.ClearFilterParameters()
        Return myArgs
    End Function

    ''' <summary>
    ''' Deletes every record whose harvest date equals value exactly, time of day included. For
    ''' example, 2024-03-01 00:00 does not match a row stored at 2024-03-01 08:30.
    ''' </summary>
    Public Function DeleteRecordsByOriginalPackHarvestDate(ByVal value As Date, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim myArgs As FilterArguments = GetDeleteFilterArguments()

        myArgs.OriginalPackHarvestDate("=") = value

        Return DeleteRecordsByFilterArguments(myArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByDuplicatePackHarvestDate(ByVal value As Date, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim myArgs As FilterArguments = GetDeleteFilterArguments()

        myArgs.DuplicatePackHarvestDate("=") = value

        Return DeleteRecordsByFilterArguments(myArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes every record pointing at the given picker, filtered through the same EnforceDelete
    ''' rule as the other bulk deletes.
    ''' </summary>
    Public Function DeleteRecordsByOriginalPickerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim myArgs As FilterArguments = GetDeleteFilterArguments()

        myArgs.OriginalPickerId("=") = value

        Return DeleteRecordsByFilterArguments(myArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "ReActivateRecord procedure"

    ''' <summary>
    ''' Un-deletes a record through a separate instance on the same transaction, so this object's
    ''' row and state are untouched. The record's old deletion time less one minute is passed to
    ''' ReActivateChildRecords, which is empty here. An open or save failure throws
    ''' ApplicationException with the returned message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        'only re-activate if this table has DeletedDate field
        If Not Me.DeletedDateFieldName.Length > 0 Then
            ' DeletedDateFieldName comes from the base class; without it there is no flag to
            ' clear, so the method does nothing.
            Exit Sub
        End If

        'Believe our CDO opening a new transaction was causing locking issues
        'create A New MetraData Object (we cannot work with a deleted record)
        Dim myData As New DuplicatePack(mSysArgs, mDbTransaction)

        Dim mResult As IMethodResult

        mResult = myData.OpenRecord(value)
        If mResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(mResult.ErrorMessage)
        End If

        'Take one minute off
        'Ensures we reset all these child records in the event of double deletion with 
        'the previous deletion DeletedDate being TWO minutes ago and the master being reactivated
        'at (ONE minute ago +/- 60 Seconds)
        Dim ReActivateDate As Date = myData.DeletedDate.AddMinutes(-1)

        ' Setting EmptyDateValue also clears RecordIsDeleted through the property setter. The
        ' parameterless SaveRecord then goes through the base class's save handling.
        myData.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        mResult = myData.SaveRecord()

        If mResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(mResult.ErrorMessage)
        End If

        ReActivateChildRecords(value, ReActivateDate)

    End Sub

#End Region

#Region "ReActivateChildRecords procedure"
    ''' <summary>
    ''' Exists only to make visible the very latest hidden child records
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks>Override to make visible the very latest hidden child records</remarks>

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub

#End Region


#Region "DuplicatePacks function"

    ''' <summary>
    ''' Standard DuplicatePacks function returns IQueryable of DuplicatePack objects and can be used in a LINQ to SQL statement
    ''' Returns SqlIQueryable of DuplicatePack objects which can be used in a LINQ to SQL statement
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DuplicatePacks() As IQueryable(Of DuplicatePack)
        ' Starts from a new FilterArguments, so the constructor's default DeletedDate parameter
        ' applies to the query.
        Return DuplicatePacks(New DuplicatePack.FilterArguments)
    End Function


    ''' <summary>
    ''' Runs the full-column select, with no ORDER BY, under the given filter. Each returned row is
    ''' loaded into its own DuplicatePack that shares this instance's mSysArgs and transaction. The
    ''' list is copied to an array and wrapped with AsQueryable, so later LINQ operators run in
    ''' memory over the loaded objects rather than in SQL.
    ''' </summary>
    Private Function DuplicatePacks(ByVal filterArgs As IFilterArguments) As IQueryable(Of DuplicatePack)
        Dim myData As DataTable
        Dim myDataObjects As New List(Of DuplicatePack)
        Dim myDataObject As DuplicatePack

        Dim sSQL As String = "SELECT  DuplicatePackId, OriginalPackNumber, OriginalPackHarvestDate, DuplicatePackNumber, DuplicatePackHarvestDate, OriginalPickerId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DuplicatePack]"
        Dim sOrderBy As String = String.Empty
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
            myData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each myDataRow As DataRow In myData.Rows
            myDataObject = New DuplicatePack(mSysArgs, mDbTransaction)
            myDataObject.OpenRecordByDataRow(myDataRow)
            myDataObjects.Add(myDataObject)
        Next

        Return myDataObjects.ToArray.AsQueryable
    End Function

#End Region

#Region "listAsDataTable overrides function"

    ''' <summary>
    ''' Uses a new FilterArguments, so the constructor's default DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New DuplicatePack.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the ID and pack-number list for the given filter. Remote clients delegate to the
    ''' provider. Locally, only an empty OptionalStringArgument is accepted; VB's string comparison
    ''' treats Nothing as empty too, and any other value throws SystemException. The WHERE text and
    ''' the ORDER BY are then joined onto LIST_SQL.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.RemoteAppServerClient
                Return (mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs))

            Case Else
                Dim sSqlSelect As String
                Dim sOrderBy As String
                Dim sGroupBy As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSqlSelect = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim sWhere As String
                sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)


                Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSqlSelect, sWhere, sOrderBy, sGroupBy)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using

        End Select

    End Function

#End Region

#Region "FetchListForComboControl overrides functions"

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New DuplicatePack.FilterArguments)

    End Function

    ''' <summary>
    ''' Builds the two-column combo source, with the key aliased [ID] and the pack number under its
    ''' display alias, sorted ascending by pack number. Unlike ListAsDataTable, it has no remote
    ''' branch; the base overload runs the query.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable


        Dim sSqlSelect As String
        Dim sOrderBy As String
        Dim sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                sGroupBy = ""
                sOrderBy = ""
                sSqlSelect = "SELECT  [dbo].[DuplicatePack].DuplicatePackId As [ID], [dbo].[DuplicatePack].OriginalPackNumber AS [Original Pack Number] FROM [dbo].[DuplicatePack]"
                sOrderBy = " ORDER BY [dbo].[DuplicatePack].OriginalPackNumber ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        Dim sWhere As String
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSqlSelect, sWhere, sOrderBy, sGroupBy)
    End Function

#End Region

#Region "FetchListTestUnique"

    ''' <summary>
    ''' The empty array only seeds GetMappedFieldNames. Its result names the columns that
    ''' IsRecordUniqueInDataTable compares when it tests whether the row is unique within datTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean
        'Dummy arrayList for new FilterParameter class
        Dim arrayList() As String = New String() {}
        arrayList = GetMappedFieldNames(arrayList)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, arrayList)
    End Function

#End Region

#Region "FetchList overrides function"

    ''' <summary>
    ''' Default list order is by original harvest date, then pack number.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        orderBySql = " ORDER BY OriginalPackHarvestDate, OriginalPackNumber"
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Returns the grid list, joined to Picker and PickerGroup. The picker appears as "First Last
    ''' (PayrollCode)", for example "Ana Diaz (P123)". The INNER JOINs drop packs whose picker or
    ''' picker group has no matching row. A Nothing filter is replaced by a new FilterArguments, and
    ''' orderBySql is passed through unchanged.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New DuplicatePack.FilterArguments

        Dim sSqlSelect As String
        Dim sGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSqlSelect = "SELECT [dbo].[DuplicatePack].DuplicatePackId AS [ID], [dbo].[DuplicatePack].OriginalPackNumber AS [Original Pack Number], [dbo].[DuplicatePack].OriginalPackHarvestDate AS [Original Pack Harvest Date], [dbo].[DuplicatePack].DuplicatePackNumber AS [Duplicate Pack Number], [dbo].[DuplicatePack].DuplicatePackHarvestDate AS [Duplicate Pack Harvest Date], [dbo].[Picker].PickerId, [dbo].[Picker].FirstName AS [Original Picker], [dbo].[DuplicatePack].DeletedDate AS [Deleted Date], [dbo].[DuplicatePack].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[DuplicatePack]  INNER JOIN dbo.[Picker] ON [dbo].[DuplicatePack].[OriginalPickerId] = dbo.[Picker].[PickerId]"
                sGroupBy = ""
                sSqlSelect = "SELECT [dbo].[DuplicatePack].DuplicatePackId AS [ID], [dbo].[DuplicatePack].OriginalPackNumber AS [Original Pack Number], [dbo].[DuplicatePack].OriginalPackHarvestDate AS [Original Pack Harvest Date], [dbo].[DuplicatePack].DuplicatePackNumber AS [Duplicate Pack Number], [dbo].[DuplicatePack].DuplicatePackHarvestDate AS [Duplicate Pack Harvest Date], [dbo].[Picker].PickerId, [dbo].[Picker].FirstName + ' ' + [dbo].[Picker].LastName + ' (' + [dbo].[Picker].PayrollCode + ')' AS [Original Picker], [dbo].[PickerGroup].PickerGroupId, [dbo].[PickerGroup].PickerGroupDescription AS [Picker Group], [dbo].[DuplicatePack].DeletedDate AS [Deleted Date], [dbo].[DuplicatePack].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[DuplicatePack]  INNER JOIN dbo.[Picker] ON [dbo].[DuplicatePack].[OriginalPickerId] = dbo.[Picker].[PickerId] INNER JOIN dbo.[PickerGroup] ON [dbo].[PickerGroup].[PickerGroupId] = dbo.[Picker].[PickerGroupId]"

                If filterArgs Is Nothing Then filterArgs = New DuplicatePack.FilterArguments
                ' Restricts the list to pickers of the current payroll season. The parameter is
                ' added to the caller's own FilterArguments object, so it is still there after the
                ' call. The DirectCast throws unless filterArgs is this class's FilterArguments.
                DirectCast(filterArgs, FilterArguments).FilterParameters.Add(New FilterParameter("[dbo].[Picker]", "PayrollSeasonId", DbType.Int32, PayrollSeason.GetCurrentPayrollSeasonId(mSysArgs, mDbTransaction), "="))

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String
        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return (FetchList(filterArgs, sSqlSelect, sWhere, orderBySql, sGroupBy))

    End Function

#End Region

#Region "FetchDataSet function"

    ''' <summary>
    ''' Remote clients pass the request to the provider. Locally, no fetch names are defined, so
    ''' every call throws SystemException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.RemoteAppServerClient
                Return (mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs))

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

                End Select
        End Select
    End Function

#End Region

#Region "PerformGenericOperation overrides function( string )"

    ''' <summary>
    ''' Remote calls are forwarded. Locally, no operation names are handled, so the method returns
    ''' False and sets errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.RemoteAppServerClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
#End Region

#Region "PerformGenericOperation overrides function( dataset )"
    ''' <summary>
    ''' Dataset variant of the call above. It behaves the same way: remote calls are forwarded, and
    ''' locally every name returns False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.RemoteAppServerClient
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

#Region "DataList functions"

#Region "DuplicatePacks function"

    ''' <summary>
    ''' Standard DuplicatePacks function which returns Of List DuplicatePacks which is not queryable.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDuplicatePacks() As List(Of DuplicatePack)
        ' Passes Nothing rather than a new FilterArguments, so the query does not receive a
        ' FilterArguments object with the constructor's default DeletedDate parameter.
        Return ListAsDuplicatePacks(Nothing)
    End Function

    ''' <summary>
    ''' Same query and row loading as the private DuplicatePacks function, but it returns the List
    ''' itself; callers can add or remove items without touching the database.
    ''' </summary>
    Private Function ListAsDuplicatePacks(ByVal filterArgs As IFilterArguments) As List(Of DuplicatePack)
        Dim myData As DataTable
        Dim myDataObjects As New List(Of DuplicatePack)
        Dim myDataObject As DuplicatePack

        Dim sSQL As String = "SELECT  DuplicatePackId, OriginalPackNumber, OriginalPackHarvestDate, DuplicatePackNumber, DuplicatePackHarvestDate, OriginalPickerId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DuplicatePack]"
        Dim sOrderBy As String = String.Empty
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sOrderBy)
            myData = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each myDataRow As DataRow In myData.Rows
            myDataObject = New DuplicatePack(mSysArgs, mDbTransaction)
            myDataObject.OpenRecordByDataRow(myDataRow)
            myDataObjects.Add(myDataObject)
        Next

        Return myDataObjects
    End Function

#End Region

#Region "listAsDataTable property ByOriginalPackHarvestDate function"


    ''' <summary>
    ''' Matches an exact harvest date, including time, and keeps rows whose DeletedDate is on or
    ''' after deletedDate. The result comes through ListAsDataTable, so remote clients are handled
    ''' by the provider.
    ''' </summary>
    Public Function ListAsDataTableByOriginalPackHarvestDate(ByVal value As Date, deletedDate As DateTime) As DataTable
        Dim myArgs As New FilterArguments
        myArgs.DeletedDate(">=") = deletedDate
        myArgs.OriginalPackHarvestDate("=") = value
        Return ListAsDataTable(myArgs)
    End Function


    ''' <summary>
    ''' Same filter as the data-table variant, but the rows come back as loaded DuplicatePack
    ''' objects through ListAsDuplicatePacks, which runs SQL locally and has no remote branch.
    ''' </summary>
    Public Function ListAsDuplicatePacksByOriginalPackHarvestDate(ByVal value As Date, deletedDate As DateTime) As List(Of DuplicatePack)
        Dim myArgs As New FilterArguments
        myArgs.DeletedDate(">=") = deletedDate
        myArgs.OriginalPackHarvestDate("=") = value
        Return ListAsDuplicatePacks(myArgs)
    End Function
#End Region

#Region "listAsDataTable property ByDuplicatePackHarvestDate function"


    ''' <summary>
    ''' Exact match on the duplicate pack's harvest date, with the same DeletedDate lower bound as
    ''' the other By functions.
    ''' </summary>
    Public Function ListAsDataTableByDuplicatePackHarvestDate(ByVal value As Date, deletedDate As DateTime) As DataTable
        Dim myArgs As New FilterArguments
        myArgs.DeletedDate(">=") = deletedDate
        myArgs.DuplicatePackHarvestDate("=") = value
        Return ListAsDataTable(myArgs)
    End Function


    ''' <summary>
    ''' Object-list counterpart of ListAsDataTableByDuplicatePackHarvestDate, using the same two
    ''' filter conditions.
    ''' </summary>
    Public Function ListAsDuplicatePacksByDuplicatePackHarvestDate(ByVal value As Date, deletedDate As DateTime) As List(Of DuplicatePack)
        Dim myArgs As New FilterArguments
        myArgs.DeletedDate(">=") = deletedDate
        myArgs.DuplicatePackHarvestDate("=") = value
        Return ListAsDuplicatePacks(myArgs)
    End Function
#End Region

#Region "DuplicatePacksByOriginalPickerId function"

    ''' <summary>
    ''' Returns SqlIQueryable of DuplicatePack objects which can be used in a LINQ to SQL statement
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DuplicatePacksByOriginalPickerId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of DuplicatePack)

        ' Loads the matching packs for one picker through the private DuplicatePacks function. The
        ' results are materialised in memory before they are returned as IQueryable.
        Dim myArgs As New FilterArguments()
        myArgs.DeletedDate(">=") = deletedDate
        myArgs.OriginalPickerId("=") = value
        Return DuplicatePacks(myArgs)
    End Function


#End Region

#Region "listAsDataTable property ByOriginalPickerId function"


    ''' <summary>
    ''' Same picker and DeletedDate filter as above, returned as the ID and pack-number list from
    ''' ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByOriginalPickerId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim myArgs As New FilterArguments
        myArgs.DeletedDate(">=") = deletedDate
        myArgs.OriginalPickerId("=") = value
        Return ListAsDataTable(myArgs)
    End Function


    ''' <summary>
    ''' Object-list form of the picker filter; it runs the full-column select and loads one
    ''' DuplicatePack per row.
    ''' </summary>
    Public Function ListAsDuplicatePacksByOriginalPickerId(ByVal value As Integer, deletedDate As DateTime) As List(Of DuplicatePack)
        Dim myArgs As New FilterArguments
        myArgs.DeletedDate(">=") = deletedDate
        myArgs.OriginalPickerId("=") = value

        Return ListAsDuplicatePacks(myArgs)
    End Function
#End Region

#Region "FetchListForComboControlByOriginalPickerId function"

    ''' <summary>
    ''' Combo source limited to one picker. Any OptionalStringArgument on the filter stays empty, so
    ''' FetchListForComboControl takes its supported case.
    ''' </summary>
    Public Function FetchListForComboControlByOriginalPickerId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim myArgs As New FilterArguments
        myArgs.DeletedDate(">=") = deletedDate
        myArgs.OriginalPickerId("=") = value
        Return FetchListForComboControl(myArgs)
    End Function

#End Region

#Region "DuplicatePacksByDeletedDate function"

    ''' <summary>
    ''' Returns SqlIQueryable of DuplicatePack objects which can be used in a LINQ to SQL statement
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DuplicatePacksByDeletedDate(ByVal value As DateTime) As IQueryable(Of DuplicatePack)

        ' Only the DeletedDate lower bound is set, so all rows deleted at or after value are
        ' loaded.
        Dim myArgs As New FilterArguments()
        myArgs.DeletedDate(">=") = value
        Return DuplicatePacks(myArgs)
    End Function


#End Region

#Region "listAsDataTable property ByDeletedDate function"


    ''' <summary>
    ''' DeletedDate lower bound only, returned in the ListAsDataTable shape.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim myArgs As New FilterArguments
        myArgs.DeletedDate(">=") = value
        Return ListAsDataTable(myArgs)
    End Function


    ''' <summary>
    ''' DeletedDate lower bound only, returned as loaded objects.
    ''' </summary>
    Public Function ListAsDuplicatePacksByDeletedDate(ByVal value As DateTime) As List(Of DuplicatePack)
        Dim myArgs As New FilterArguments
        myArgs.DeletedDate(">=") = value

        Return ListAsDuplicatePacks(myArgs)
    End Function
#End Region

#Region "FetchListForComboControlByDeletedDate function"
    ''' <summary>
    ''' DeletedDate lower bound only, returned as the combo source.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim myArgs As New FilterArguments
        myArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(myArgs)
    End Function

#End Region

#End Region

#Region "RecordCountBy functions"

#Region "RecordCountByOriginalPackHarvestDate Function"

    ''' <summary>
    ''' Returns integer representing record count based on OriginalPackHarvestDate Field
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RecordCountByOriginalPackHarvestDate(value As Date, deletedDate As DateTime) As Integer
        ' The count uses the same filter as ListAsDataTableByOriginalPackHarvestDate, so the two
        ' agree when run together.
        Dim myArgs As New FilterArguments
        myArgs.DeletedDate(">=") = deletedDate
        myArgs.OriginalPackHarvestDate("=") = value
        Return Me.RecordCount(myArgs)
    End Function
#End Region

#Region "RecordCountByDuplicatePackHarvestDate Function"

    ''' <summary>
    ''' Returns integer representing record count based on DuplicatePackHarvestDate Field
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RecordCountByDuplicatePackHarvestDate(value As Date, deletedDate As DateTime) As Integer
        ' Count that matches the filter used by the duplicate-harvest-date listing functions.
        Dim myArgs As New FilterArguments
        myArgs.DeletedDate(">=") = deletedDate
        myArgs.DuplicatePackHarvestDate("=") = value
        Return Me.RecordCount(myArgs)
    End Function
#End Region

#Region "RecordCountByOriginalPickerId Function"

    ''' <summary>
    ''' Returns integer representing record count based on OriginalPickerId Field
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RecordCountByOriginalPickerId(value As Integer, deletedDate As DateTime) As Integer
        ' Count of one picker's packs with DeletedDate at or after deletedDate, using the same
        ' filter as the picker listing functions.
        Dim myArgs As New FilterArguments
        myArgs.DeletedDate(">=") = deletedDate
        myArgs.OriginalPickerId("=") = value
        Return Me.RecordCount(myArgs)
    End Function
#End Region

#Region "RecordCountByDeletedDate Function"

    ''' <summary>
    ''' Returns integer representing record count based on DeletedDate Field
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        ' Count of rows with DeletedDate on or after value, with no other condition.
        Dim myArgs As New FilterArguments
        myArgs.DeletedDate(">=") = value
        Return Me.RecordCount(myArgs)
    End Function
#End Region

#End Region

#Region "Class Management Routines"

#Region "Constructor with No Arguments"

    ''' <summary>
    ''' class constructor, 'uses new sysargs and Null transaction in NewCommon 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        'do nothing other than call you new common constructor
    End Sub

#End Region

#Region "Constructor with SysArgs"

    ''' <summary>
    ''' class constructor, passing custom sysargs
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        'call our common constructor with our passed in sys args and null transaction
        MyBase.New(sysArgs)
    End Sub

#End Region

#Region "Constructor with Transaction"

    ''' <summary>
    ''' class constructor, 'uses new sysargs in NewCommon 
    ''' </summary>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal transaction As DbTransaction)
        ' Passes only the transaction; the base class supplies the system arguments.
        MyBase.New(transaction)
    End Sub

#End Region

#Region "Constructor with SysArgs & Transaction"

    ''' <summary>
    ''' class constructor, passing custom sysargs and db transaction
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        'call our common constructor with our passed in sys args and null transaction
        MyBase.New(sysArgs, transaction)
    End Sub

#End Region

#Region "NewCommon procedure"

    ''' <summary>
    ''' class constructor, initialise values for all constructors, should be called only by constructors
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <param name="transaction"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' The base setup runs first, and then the class name and the DeletedDate flag are set.
        ' ClassNameAsWords therefore appears in messages, and the base DeletedDate handling
        ' applies to this class.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region "GetOpenRecordSelect override function"

    ''' <summary>
    ''' Same nine columns as FieldNames.OpenRecordSelect and the select in the list functions; they
    ''' must stay in step with the columns defined in mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  DuplicatePackId, OriginalPackNumber, OriginalPackHarvestDate, DuplicatePackNumber, DuplicatePackHarvestDate, OriginalPickerId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DuplicatePack]"
    End Function

#End Region

#Region "RecordData property Method"

    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Converts the row to and from a dictionary for transport. On set, a missing row is
            ' created first, the values are copied in, and the state is derived from them. For
            ' example, a dictionary with DuplicatePackId 0 leaves mbIsNew True, and a non-empty
            ' DeletedDate sets RecordIsDeleted.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))

            'if we have changed our record data then we assume we 
            'are either going to create a new record or open a new one
            'create a new data table and row it is needed
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            ' OldId is set from the incoming key, so a following update targets the record the
            ' dictionary came from.
            OldId = Me.ID
            ' CInt on the raw column, so a DBNull key here throws; a dictionary that leaves the
            ' key out keeps the 0 column default.
            mbIsNew = CInt(mDataRow.Item("DuplicatePackId")) = 0
            Me.RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue

        End Set
    End Property

#End Region

#Region "mDataTableInit procedure"

    ''' <summary>
    ''' Override this procedure to define the fields on our data table
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()
        ' Defines the columns and the defaults that every new row starts with. For example, a
        ' fresh row holds key 0, empty strings for both pack numbers, EmptyDateValue for the three
        ' date columns, and -1 for OriginalPickerId. CreatedDateTime has no default and starts as
        ' DBNull.
        mDataTable = New System.Data.DataTable
        With mDataTable
            'Primary Key has default of 0
            Dim clmID As New System.Data.DataColumn("DuplicatePackId", System.Type.GetType("System.Int32")) With {.DefaultValue = 0}
            .Columns.Add(clmID)

            .Columns.Add(New System.Data.DataColumn(DuplicatePack.DISPLAY_FIELDNAME, System.Type.GetType("System.String")) With {.DefaultValue = ""})
            .Columns.Add(New System.Data.DataColumn("OriginalPackHarvestDate", System.Type.GetType("System.DateTime")) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New System.Data.DataColumn("DuplicatePackNumber", System.Type.GetType("System.String")) With {.DefaultValue = ""})
            .Columns.Add(New System.Data.DataColumn("DuplicatePackHarvestDate", System.Type.GetType("System.DateTime")) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New System.Data.DataColumn("OriginalPickerId", System.Type.GetType("System.Int32")) With {.DefaultValue = -1})
            .Columns.Add(New System.Data.DataColumn("DeletedDate", System.Type.GetType("System.DateTime")) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
            .Columns.Add(New System.Data.DataColumn("CreatedDateTime", System.Type.GetType("System.DateTime")))
            .Columns.Add(New System.Data.DataColumn("ConcurTimeStamp", System.Type.GetType("System.Byte[]")) With {.DefaultValue = Nothing})

        End With
    End Sub

#End Region

#End Region

#Region "FilterArguments class"

    ''' <summary>
    ''' Public class to hold all filter arguments
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Id"

        ''' <summary>
        ''' Construct a selection where the DuplicatePackId is compared to the value passed in
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back the value stored for DuplicatePackId, or 0 when none is set. The
                ' operator argument is only used by the setter.
                Return Me.GetFilterValue(Of Integer)(DuplicatePack.TABLE_NAME, "DuplicatePackId", 0)
            End Get
            Set(ByVal value As Integer)
                ' Records a DuplicatePackId comparison with the given operator, for example
                ' Id(">") = 100, which CreateWhereFromArrayList then turns into WHERE text.
                SetFilter(DuplicatePack.TABLE_NAME, "DuplicatePackId", DbType.Int32, value, arithOperator)
            End Set
        End Property

#End Region

#Region "OriginalPackNumber"

        ''' <summary>
        ''' Construct a selection where the OriginalPackNumber is compared to the value passed in
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property OriginalPackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(DuplicatePack.TABLE_NAME, DuplicatePack.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(DuplicatePack.TABLE_NAME, DuplicatePack.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

#End Region

#Region "OriginalPackHarvestDate"

        ''' <summary>
        ''' Construct a selection where the OriginalPackHarvestDate is compared to the value passed in
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property OriginalPackHarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns Nothing (Date.MinValue) when no harvest-date condition has been set.
                Return Me.GetFilterValue(Of Date)(DuplicatePack.TABLE_NAME, "OriginalPackHarvestDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(DuplicatePack.TABLE_NAME, "OriginalPackHarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Construct a selection where the OriginalPackHarvestDate is compared to the value passed in
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Sub OriginalPackHarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets the harvest-date condition as a range between fromDate and toDate; SetDateRange
            ' builds the comparison from the two dates.
            SetDateRange(DuplicatePack.TABLE_NAME, "OriginalPackHarvestDate", fromDate, toDate)
        End Sub

#End Region

#Region "DuplicatePackNumber"

        ''' <summary>
        ''' Construct a selection where the DuplicatePackNumber is compared to the value passed in
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DuplicatePackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(DuplicatePack.TABLE_NAME, "DuplicatePackNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(DuplicatePack.TABLE_NAME, "DuplicatePackNumber", DbType.String, value, arithOperator)
            End Set
        End Property

#End Region

#Region "DuplicatePackHarvestDate"

        ''' <summary>
        ''' Construct a selection where the DuplicatePackHarvestDate is compared to the value passed in
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DuplicatePackHarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(DuplicatePack.TABLE_NAME, "DuplicatePackHarvestDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(DuplicatePack.TABLE_NAME, "DuplicatePackHarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Construct a selection where the DuplicatePackHarvestDate is compared to the value passed in
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Sub DuplicatePackHarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(DuplicatePack.TABLE_NAME, "DuplicatePackHarvestDate", fromDate, toDate)
        End Sub

#End Region

#Region "OriginalPickerId"

        ''' <summary>
        ''' Construct a selection where the OriginalPickerId is compared to the value passed in
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property OriginalPickerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back the picker filter, defaulting to 0 when unset, and ignores the
                ' operator argument.
                Return Me.GetFilterValue(Of Integer)(DuplicatePack.TABLE_NAME, "OriginalPickerId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DuplicatePack.TABLE_NAME, "OriginalPickerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

#End Region

#Region "DeletedDate"

        ''' <summary>
        ''' Construct a selection where the DeletedDate is compared to the value passed in
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(DuplicatePack.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                ' Used with ">=" by all the By functions above to set a lower bound on the
                ' deletion date.
                SetFilter(DuplicatePack.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Construct a selection where the DeletedDate is compared to the value passed in
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(DuplicatePack.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

#End Region

#Region "CreatedDateTime"

        ''' <summary>
        ''' Construct a selection where the CreatedDateTime is compared to the value passed in
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(DuplicatePack.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(DuplicatePack.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Construct a selection where the CreatedDateTime is compared to the value passed in
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(DuplicatePack.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

#End Region

#Region "ConcurTimeStamp"

        ''' <summary>
        ''' Construct a selection where the ConcurTimeStamp is compared to the value passed in
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Byte-array filter used by IsTimeStampCurrent to match the exact row version,
                ' compared as DbType.Binary.
                Return Me.GetFilterValue(Of Byte())(DuplicatePack.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(DuplicatePack.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Build up any deleted date filter parameters by default
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' Every new instance starts with the default DeletedDate parameter. Methods that call
            ' ClearFilterParameters afterwards remove it along with any other parameters.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region

#Region "FieldNames class"

    ''' <summary>
    ''' Column-name constants for DuplicatePack. Id and DuplicatePackId hold the same name. ToArray
    ''' lists the nine columns in mDataTableInit order, and InitDataRow and GetFieldNames rely on
    ''' that list.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "DuplicatePackId"
        Public Const DuplicatePackId As String = "DuplicatePackId"
        Public Const OriginalPackNumber As String = "OriginalPackNumber"
        Public Const OriginalPackHarvestDate As String = "OriginalPackHarvestDate"
        Public Const DuplicatePackNumber As String = "DuplicatePackNumber"
        Public Const DuplicatePackHarvestDate As String = "DuplicatePackHarvestDate"
        Public Const OriginalPickerId As String = "OriginalPickerId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Holds the same select text as GetOpenRecordSelect; a change to one needs the same change
        ''' to the other.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DuplicatePackId, OriginalPackNumber, OriginalPackHarvestDate, DuplicatePackNumber, DuplicatePackHarvestDate, OriginalPickerId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[DuplicatePack]"

        Public Shared Function ToArray() As String()
            Return {FieldNames.DuplicatePackId, FieldNames.OriginalPackNumber, FieldNames.OriginalPackHarvestDate, FieldNames.DuplicatePackNumber, FieldNames.DuplicatePackHarvestDate, FieldNames.OriginalPickerId, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class

#End Region


End Class
