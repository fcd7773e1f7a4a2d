''' <summary>
''' Keeps one row of the CustomPalletCardReportFormat table in an in-memory DataRow, built by
''' mDataTableInit, and exposes its columns as properties. Rows are read, saved, deleted and listed
''' through the Torvovia base class. Callers build a FilterArguments, whose properties register
''' column filters, and pass it to the open, exists, count and list methods. For Windows Forms and
''' web server clients, save, delete, list and generic calls go to mSysArgs.DalvaVanProvider; other
''' clients run the SQL built here. AddNew or an open call must come first, because the properties
''' read mDataRow, and OldId, mbIsNew and ConcurTimeStamp carry state from opening to saving.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class CustomPalletCardReportFormat
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' Values follow declaration order, so Undefined is 0 and FullPlusPacks is 4; the last three
    ''' names are set to 5, 6 and 7 explicitly.
    ''' </summary>
    Public Enum CustomPalletCardReportFormatIndex
        Undefined
        Avocado
        CherriesLocal
        CherriesExport
        FullPlusPacks
        ''' <summary>
        ''' DisplayWithPacks shares the value 4 with FullPlusPacks, so the two compare equal and
        ''' converting 4 back to the enum gives one name for both.
        ''' </summary>
        DisplayWithPacks = FullPlusPacks
        TalveVik = 5 ' value not given by any caller
        SelriVelOverflowAllowed = 6 ' value not given by any caller
        SelriVelOverflowNotAllowed = 7 ' value not given by any caller
    End Enum

    ''' <summary>
    ''' Names the description column used for display; it matches
    ''' FieldNames.CustomPalletCardReportFormatDescription character for character, so either
    ''' constant addresses the same DataRow column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CustomPalletCardReportFormatDescription"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, and the delete error messages take their
    ''' wording from there.
    ''' </summary>
    Public Const ClassNameToText As String = "Custom Pallet Card Report Format"
    ''' <summary>
    ''' Schema-qualified table name; each filter property passes it so the filter is tagged with
    ''' this table, and TableName returns it.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CustomPalletCardReportFormat]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Attached to the ConcurTimeStamp field when ValidateRecordUsingDatabase finds that the stored
    ''' row version no longer matches the one held in memory.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Lets base-class code get filter arguments of this class's own type, so each filter carries
    ''' this table's name and the default deleted-date parameter added by the constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

#Region "Class FilterArguments"
    '-------------------------------------------------------------------------------
    ' Class: FilterArguments
    ' Purpose: To provide filter arguments for this business object
    ' Called By: Programs to filter what records are to be returned.
    ' 
    ' Add a Public Property procedure for each table field e.g.
    '       Public Property Id(ByVal ArithOperator As String) As <DataType>
    '       Public Property Id(Optional ByVal ArithOperator As String = "=") As <DataType>
    '-------------------------------------------------------------------------------
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region " Filter Properties"

        ''' <summary>
        ''' Each filter property follows the same pattern. The getter reads back the value stored
        ''' for this table and column, or a typed default of 0, "" or Nothing. The setter registers
        ''' the value with its DbType and operator. The operator is an index argument, so
        ''' .Id("&lt;&gt;") = 7 records the filter Id &lt;&gt; 7, while .Id = 7 uses "=".
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomPalletCardReportFormatId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomPalletCardReportFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomPalletCardReportFormatCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, CustomPalletCardReportFormat.FieldNames.CustomPalletCardReportFormatCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, CustomPalletCardReportFormat.FieldNames.CustomPalletCardReportFormatCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property CustomPalletCardReportFormatDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, CustomPalletCardReportFormat.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, CustomPalletCardReportFormat.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' An unset date filter reads back as Nothing; to filter on a from-to pair on this column,
        ''' use the range sub below instead of two operator filters.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a DeletedDate range in one call through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filters on the raw row-version bytes; IsTimeStampCurrent sets this together with Id to
        ''' check that the stored row still carries the version this object loaded.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Each new FilterArguments starts with a default deleted-date parameter from the base
        ''' class. Methods here that build their own filter call ClearFilterParameters first.
        ''' DeleteAllRecords, the parameterless list methods and the ...ByDeletedDate methods do
        ''' not, so they keep it.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class
#End Region

#Region " Class FieldNames"
    '-------------------------------------------------------------------------------
    ' Class: FieldNames
    ' Purpose: To provide a list of Field Names
    ' Called By: All other classes/methods
    '-------------------------------------------------------------------------------
    Public Class FieldNames
        ''' <summary>
        ''' Id and CustomPalletCardReportFormatId name the same column; ValueMember and
        ''' GetPropertysFieldName use the short alias, while ToArray lists the column only once.
        ''' </summary>
        Public Const [Id] As String = "CustomPalletCardReportFormatId"
        Public Const CustomPalletCardReportFormatId As String = "CustomPalletCardReportFormatId"
        Public Const CustomPalletCardReportFormatCode As String = "CustomPalletCardReportFormatCode"
        Public Const CustomPalletCardReportFormatDescription As String = "CustomPalletCardReportFormatDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Selects the same six columns, in the same order, as ToArray and mDataTableInit, so a
        ''' loaded record lines up with the in-memory table; GetOpenRecordSelect returns it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CustomPalletCardReportFormatId, CustomPalletCardReportFormatCode, CustomPalletCardReportFormatDescription" & _
                                                      ", DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomPalletCardReportFormat]"

        ''' <summary>
        ''' Gives the six column names in mDataTable order without the Id alias; InitDataRow uses
        ''' them to choose which fields to carry over, and GetFieldNames returns them.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() { _
                CustomPalletCardReportFormatId _
                , CustomPalletCardReportFormatCode _
                , CustomPalletCardReportFormatDescription _
                , DeletedDate _
                , CreatedDateTime _
                , ConcurTimeStamp _
                }
        End Function

    End Class
#End Region

#Region " GetPropertysFieldName"
    ''' <summary>
    ''' Turns a reflected property name into its column name for filter expressions. The property ID
    ''' maps through the alias to CustomPalletCardReportFormatId, and the description property
    ''' matches DISPLAY_FIELDNAME directly. Any other member, for example RecordData, raises
    ''' NotSupportedException with the member's name in the message.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return FieldNames.Id
            Case "CustomPalletCardReportFormatCode"
                Return FieldNames.CustomPalletCardReportFormatCode
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function
#End Region

#Region " GenericUIEnabled"
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region " ToString"
    ''' <summary>
    ''' Returns UniqueDescription, so bound lists and the debugger show only the code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The result is the code alone; for example, a record with code AV1 and any description gives
    ''' "AV1".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim FieldValues As New System.Text.StringBuilder
            If FieldValues.Length > 0 Then FieldValues.Append(", ")
            FieldValues.Append(Me.CustomPalletCardReportFormatCode)
            Return FieldValues.ToString
        End Get
    End Property

#End Region

#Region " MyBase Overrides Properties/Methods"

    ''' <summary>
    ''' FindMember, PrimaryKeyFieldName, ValueMember and DisplayMember tell base-class and UI code
    ''' which columns to search, key, bind and show: the code, the Id column, the Id alias and the
    ''' description.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.CustomPalletCardReportFormatCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.CustomPalletCardReportFormatId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.Id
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#Region " Property ID"
    ''' <summary>
    ''' A DBNull Id reads as 0, which OpenRecord, DeleteRecord and the RecordData setter treat as no
    ''' record. Assigning Nothing or DBNull stores DBNull, not 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.CustomPalletCardReportFormatId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.CustomPalletCardReportFormatId)
            End If
        End Get
        Set(ByVal Value As Object)

            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.CustomPalletCardReportFormatId) = DBNull.Value
            Else
                mDataRow(FieldNames.CustomPalletCardReportFormatId) = Value
            End If
        End Set
    End Property
#End Region

#Region " Property CustomPalletCardReportFormatCode"
    ''' <summary>
    ''' The length and Required attributes serve annotation-based validation; ValidateRecord itself
    ''' checks only for an empty value. The setter trims, and VB's Trim turns Nothing into an empty
    ''' string, so a null code is stored as "".
    ''' </summary>
    <System.ComponentModel.DisplayName("Code")> _
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.CustomPalletCardReportFormatCode)> _
    <System.ComponentModel.DataAnnotations.StringLength(20)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")> _
    Public Property CustomPalletCardReportFormatCode() As String
        Get
            Return mDataRow(FieldNames.CustomPalletCardReportFormatCode)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.CustomPalletCardReportFormatCode) = Trim(Value)
        End Set
    End Property
#End Region

#Region " Property CustomPalletCardReportFormatDescription"
    ''' <summary>
    ''' Follows the same rules as the code: trimmed on set, limited to 50 characters by attribute,
    ''' and caught by ValidateRecord when empty.
    ''' </summary>
    <System.ComponentModel.DisplayName("Description")> _
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.CustomPalletCardReportFormatDescription)> _
    <System.ComponentModel.DataAnnotations.StringLength(50)> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")> _
    Public Property CustomPalletCardReportFormatDescription() As String
        Get
            Return mDataRow(FieldNames.CustomPalletCardReportFormatDescription)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.CustomPalletCardReportFormatDescription) = Trim(Value)
        End Set
    End Property
#End Region

#Region " Property DeletedDate"
    ''' <summary>
    ''' DeletedDate also serves as the deleted flag: any value other than EmptyDateValue marks the
    ''' record deleted, and the setter keeps RecordIsDeleted in step.
    ''' </summary>
    <System.ComponentModel.DisplayName("Deleted Date")> _
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As DateTime)
            ' A Date left at its default, which VB writes as #12:00:00 AM#, is stored as
            ' EmptyDateValue, so an unset date and the empty marker mean the same thing.
            ' RecordIsDeleted is then worked out from the normalised value.
            If Value = #12:00:00 AM# Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property
#End Region

#Region " Property CreatedDateTime"
    ''' <summary>
    ''' Read-only here. The column has no default in mDataTableInit, so a row not filled by AddNew
    ''' or the database holds DBNull, and the getter returns Nothing, the minimum Date.
    ''' </summary>
    <System.ComponentModel.DisplayName("Created Date Time")> _
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property
#End Region

#Region " Property ConcurTimeStamp"
    ''' <summary>
    ''' Holds the row version for optimistic concurrency, and the UIHint keeps it out of edit forms.
    ''' The getter turns DBNull into Nothing. SaveRecord writes the new version back after each
    ''' successful insert or update.
    ''' </summary>
    <System.ComponentModel.DisplayName("Concur Time Stamp")> _
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
            <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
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
#End Region

    ''' <summary>
    ''' Resets the object to a fresh unsaved row. mbIsNew sends the next SaveRecord to the INSERT,
    ''' OldId 0 means there is no existing row to match, and RecordIsDeleted False marks the record
    ''' live.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        'Create the data row and initialize any defaults
        mDataRow = CreateDataRow()
        'Initialize defaults
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        ' DeletedDate starts at EmptyDateValue, so the new record counts as live. CreatedDateTime,
        ' set just above, takes the local clock, and the INSERT built below lists only code,
        ' description and DeletedDate.
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. The field values stay, but Id 0, OldId 0 and
    ''' mbIsNew make the next save insert a new row. The copied timestamp is not sent, because on
    ''' insert the parameter is output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.CustomPalletCardReportFormatId) = 0
    End Sub 'Clone

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function 'RecordExists

    ''' <summary>
    ''' DBNull gives False without a query; any other value becomes an equality filter on Id after
    ''' the default parameters are cleared.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then Return False

        Dim arguments As New FilterArguments()
        With arguments
            .ClearFilterParameters()
            .Id = value
            Return RecordExists(arguments)
        End With

    End Function 'RecordExists

    ''' <summary>
    ''' Reshapes the caller's row to this table's layout. A throwaway instance sharing mSysArgs and
    ''' mDbTransaction supplies a blank row as the template, and the base overload receives both
    ''' rows plus the six names from FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        'Ensure that the data row passed into this method is of the same
        'format (primary fields) as this table data row.
        'Any additional data row fields are not copied.
        Dim CustomPalletCardReportFormatDataRow As DataRow
        With New CustomPalletCardReportFormat(mSysArgs, mDbTransaction)
            CustomPalletCardReportFormatDataRow = .mDataTable.NewRow
        End With
        InitDataRow(dataRow, CustomPalletCardReportFormatDataRow, CustomPalletCardReportFormat.FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Looks up the Id for a code through the base generic, typed as Integer to match the integer
    ''' key column.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return CustomPalletCardReportFormat.FieldNames.ToArray()
    End Function

#End Region

#Region " OpenRecord methods"

    ''' <summary>
    ''' Id 0 is refused before any query. CInt also turns Nothing into 0, so a missing Id fails the
    ''' same way, while a value CInt cannot convert, such as DBNull, throws. Otherwise a cleared
    ''' filter on Id = value goes to OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult

        If CInt(value) = 0 Then
            Return New Torvovia.Core.MethodResult( _
                                        Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed _
                                        , "Unable to open record where Id has not been specified." _
                                        )
        End If
        Dim arguments As New FilterArguments()
        With arguments
            .ClearFilterParameters()
            .Id = value
            Return OpenRecordByFilterArguments(arguments)
        End With

    End Function 'OpenRecord

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by an exact code match; ValidateRecordUsingDatabase refuses saves that would duplicate
    ''' a code, which is what makes the code usable as a lookup key.
    ''' </summary>
    Public Function OpenRecordByCustomPalletCardReportFormatCode(ByVal customPalletCardReportFormatCode As String) As Torvovia.Interfaces.IMethodResult
        Dim myFilterArguments As New FilterArguments()
        With myFilterArguments
            .ClearFilterParameters()
            .CustomPalletCardReportFormatCode("=") = customPalletCardReportFormatCode
        End With
        Return OpenRecordByFilterArguments(myFilterArguments)
    End Function

#End Region

#Region " RecordExists methods"

    ''' <summary>
    ''' Checks for an exact code match with the default filters cleared. Unlike
    ''' ValidateRecordUsingDatabase, it does not exclude the current Id, so it also returns True for
    ''' this object's own saved row.
    ''' </summary>
    Public Function RecordExistsForCustomPalletCardReportFormatCode(ByVal customPalletCardReportFormatCode As String) As Boolean
        Dim arguments As New FilterArguments()
        With arguments
            .ClearFilterParameters()
            .CustomPalletCardReportFormatCode("=") = customPalletCardReportFormatCode
        End With
        Return RecordExists(arguments)
    End Function

#End Region

#Region " SaveRecord methods"

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Returns a MethodResult instead of throwing: validation errors, a concurrency miss (Modified)
    ''' and database exceptions all come back as results. The audit action, Insert or Edit, is fixed
    ''' from mbIsNew before anything else, because a successful save clears mbIsNew.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim myMethodResult As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
        Dim auditRequired As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        If mbIsNew Then auditRequired = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Insert _
                            Else auditRequired = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Edit

        ' Windows Forms and web server clients hand the whole save to DalvaVanProvider and return
        ' straight away. The validation, concurrency and audit steps below run only for other
        ' client types.
        Select Case mSysArgs.ClientType
            ' On success the provider path broadcasts the Id as it stands after the provider call,
            ' with the Insert or Edit action chosen above.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServer
                myMethodResult = New Torvovia.Core.MethodResult()
                If Not mSysArgs.DalvaVanProvider.SaveRecordData(Me, myMethodResult.ErrorMessage) Then
                    myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error
                Else
                    If broadCastEvents Then Broadcast(auditRequired, ID)
                    myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                End If
                Return myMethodResult
        End Select

        ' ReOpenRequired starts false on each local save and turns true only when the database
        ' reports that no row was written.
        ReOpenRequired = False
        ' The field checks run first, then the database checks add to the same list, so a caller
        ' sees empty-field, duplicate-code and stale-timestamp errors together in one result.
        Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then Return New Torvovia.Core.MethodResult(errors)

        ' When the row has no pending changes, nothing is written and the call still reports
        ' Success.
        If Not HasChanges Then

            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End If
        Try

            Dim dbCmd As System.Data.Common.DbCommand

            ' The same mbIsNew flag picks INSERT or UPDATE and sets the direction of the timestamp
            ' parameter.
            dbCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero rows means the UPDATE's WHERE found no row with OldId and the loaded timestamp.
            ' The caller gets Modified, and ReOpenRequired tells it to reload before trying again.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd) = 0 Then

                ReOpenRequired = True
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Modified)
            End If

            If mbIsNew Then
                ' A new row gets its identity from the ReturnId output, which the INSERT batch
                ' filled from SCOPE_IDENTITY().
                mDataRow(FieldNames.CustomPalletCardReportFormatId) = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
            End If
            'set the timestamp if its a timestamping table
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                ' The new row version replaces the old one so the next update's WHERE clause
                ' matches; without this, a second save from the same object would find zero rows.
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
            End If
            ' The audit is written before AcceptChanges, while the row still holds its pending
            ' changes. The broadcast follows only when broadCastEvents is set, and
            ' SaveCheckedListData passes False.
            SaveRecordAudit(auditRequired)
            mDataRow.AcceptChanges()
            'broadcast ID and required action to any interested
            'parties
            If broadCastEvents Then Broadcast(auditRequired, ID)

            ' OldId becomes the saved Id, so the next update targets this row; for example, a new
            ' record given Id 42 is next updated WHERE Id = 42.
            OldId = ID
            mbIsNew = False
            myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success

        Catch ex As System.Exception

            ' An exception skips the lines that reset OldId and mbIsNew, so both keep their
            ' earlier values and a retry aims at the same insert or update.
            myMethodResult = New Torvovia.Core.MethodResult("Error Saving Custom Pallet Card Report Format", ex)

        End Try

        Return myMethodResult

    End Function

    'SaveCheckedListData method allows this object to save itself as
    'data to/from a set of controls  in this case a set of checkboxes
    'SaveCheckedListData will normally be called from save method of an associated form
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject _
                            , ByVal parentObjectTypeName As String _
                            , ByVal parentId As Object _
                            , ByVal checkedValues() As Object _
                            , ByVal unCheckedValues() As Object _
                            , ByVal optionalArgument As Object _
                            ) As Torvovia.Interfaces.IMethodResult

        ' As in SaveRecord, these clients hand the work to DalvaVanProvider. The loops below run
        ' only for other client types.
        Select Case mSysArgs.ClientType
            ' Unlike SaveRecord, a successful provider call here is not followed by a broadcast.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServer
                Dim myMethodResult As New Torvovia.Core.MethodResult()
                If Not mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myMethodResult.ErrorMessage) Then
                    myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error
                Else
                    myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                End If
                Return myMethodResult
        End Select

        ' parentId is converted to Integer on entry, so a non-numeric parentId throws before any
        ' record is touched.
        Dim thisParentId As Integer = parentId
        Dim arguments = New FilterArguments
        With arguments
            ' Each value is converted to Integer as the loop reads it. The first failed save ends
            ' the whole call and returns that result, and saves made before it stay in place.
            For Each checkedValue As Integer In checkedValues
                .ClearFilterParameters()
                If Not RecordExists(arguments) Then
                    'The record is not currently assigned so add it
                    AddNew()
                    Dim myMethodResult As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                    If Not myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return myMethodResult
                    End If
                End If
            Next
            ' For each unchecked Id that exists, EnforceDelete is switched on before the delete.
            ' DeleteRecord reads this flag to skip its already-deleted shortcut and passes it to
            ' the provider. The flag is not reset afterwards. The first failed delete is returned
            ' at once.
            For Each unCheckedValue As Integer In unCheckedValues
                .ClearFilterParameters()
                .Id = unCheckedValue
                If RecordExists(arguments) Then

                    EnforceDelete = True
                    Dim myMethodResult As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(arguments, False, True)
                    If Not myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        Return myMethodResult
                    End If
                End If
            Next
        End With
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region " SaveRecord support functions"

    ''' <summary>
    ''' The command type follows mbIsNew, while the parameter directions follow bIsInsert.
    ''' SaveRecord passes mbIsNew for both, and any other caller must keep them equal, or an UPDATE
    ''' would get an output-only timestamp.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        'Determines which code to call Create Insert or Update Command
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

#Region " CreateInsertDbCommand"
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New System.Text.StringBuilder
        sql.Append("INSERT INTO [dbo].[CustomPalletCardReportFormat](")
        sql.Append(FieldNames.CustomPalletCardReportFormatCode)
        sql.Append(", " & FieldNames.CustomPalletCardReportFormatDescription)
        sql.Append(", " + FieldNames.DeletedDate)
        sql.Append(") VALUES(")
        sql.Append(" @" & FieldNames.CustomPalletCardReportFormatCode)
        sql.Append(", @" & FieldNames.CustomPalletCardReportFormatDescription)
        sql.Append(", @" & FieldNames.DeletedDate)
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomPalletCardReportFormat] WHERE " & FieldNames.CustomPalletCardReportFormatId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString())

    End Function
#End Region

    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sql As New System.Text.StringBuilder
        sql.Append("UPDATE [dbo].[CustomPalletCardReportFormat] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE " & FieldNames.CustomPalletCardReportFormatId + " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomPalletCardReportFormat] WHERE " & FieldNames.CustomPalletCardReportFormatId + "=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString())
        ' @WhereId takes OldId, not the current Id column, so the row is found by the key it was
        ' loaded or last saved with.
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, OldId)
        Return myDbCommand

    End Function

    ''' <summary>
    ''' Used by both statements. The three value parameters are named after their columns to match
    ''' the @ placeholders, then the timestamp and ReturnId parameters are added.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, FieldNames.CustomPalletCardReportFormatCode, DbType.String, Me.CustomPalletCardReportFormatCode)
        myDb.AddInParameter(myDbCommand, FieldNames.CustomPalletCardReportFormatDescription, DbType.String, Me.CustomPalletCardReportFormatDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        'We are using a timestamp therefore we must add a ConcurTimeStamp parameter if its an insert explicitly add as binary.
        Dim sqlParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        ' On insert there is no earlier version, so the parameter only receives the new one. On
        ' update it sends the loaded timestamp for the WHERE and then receives the new value.
        If bIsInsert Then
            sqlParam.Direction = System.Data.ParameterDirection.Output
        Else
            sqlParam.Direction = System.Data.ParameterDirection.InputOutput
            sqlParam.Value = Me.ConcurTimeStamp
        End If
        ' An output for both statements: the INSERT fills it from SCOPE_IDENTITY(), and the UPDATE
        ' echoes @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region "ValidateRecord"
    ''' <summary>
    ''' Checks only that the code and description are not empty; String.IsNullOrEmpty catches both
    ''' null and "". Length limits and uniqueness are not checked here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)

        Dim Errors As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        If String.IsNullOrEmpty(Me.CustomPalletCardReportFormatCode) Then
            Errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.CustomPalletCardReportFormatCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.CustomPalletCardReportFormatDescription) Then
            Errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.CustomPalletCardReportFormatDescription, "Description must be specified."))
        End If
        Return Errors

    End Function
    ''' <summary>
    ''' Adds database-backed errors to the list it receives. For example, editing Id 7 with code AV1
    ''' filters Code = 'AV1' AND Id &lt;&gt; 7, so another row with Id 9 and code AV1 makes the
    ''' count 1 and adds the duplicate error. A new record has Id 0, so any row with that code
    ''' counts.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

        Dim arguments As New FilterArguments()
        With arguments
            .ClearFilterParameters()

            .CustomPalletCardReportFormatCode("=") = CustomPalletCardReportFormatCode
            .Id("<>") = ID

            If RecordCount(arguments) > 0 Then
                errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.CustomPalletCardReportFormatCode,
                             "A record with this Code already exists." & _
                              "  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

            ' The timestamp check runs on every local save, new or existing, after the
            ' duplicate-code check.
            If Not IsTimeStampCurrent() Then
                errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
            End If

        End With 'arguments

    End Sub

    ''' <summary>
    ''' Builds a filter on OldId together with the timestamp held in memory and hands it to the
    ''' overload that takes filter arguments. The early True applies only when no timestamp field
    ''' name is defined.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim arguments As New FilterArguments()
        With arguments
            .ClearFilterParameters()
            .Id() = OldId
            .ConcurTimeStamp() = ConcurTimeStamp
            Return IsTimeStampCurrent(arguments)
        End With

    End Function 'IsTimeStampCurrent
#End Region

#Region " DeleteRecord methods"

    ''' <summary>
    ''' Local clients follow a fixed order: open the record to confirm the Id, run DeleteRecordOK,
    ''' run DeleteChildren, execute the DELETE, then audit and broadcast. A failing step returns its
    ''' own result, and exceptions also come back as results.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        'Notes:
        'If a database activity fails a SqlException is
        'thrown from the .net data access providers, this
        'method catches it and returns it to the caller.

        If value.Equals(0) Then
            ' value.Equals(0) compares with a boxed Integer 0, so an Integer 0 is refused here
            ' with the class name in the message. A Nothing value throws on the Equals call before
            ' this point.
            Return New Torvovia.Core.MethodResult( _
                                Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed _
                                 , "Unable to delete " + ClassNameAsWords & " & record where " & FieldNames.CustomPalletCardReportFormatId & " has not been specified." _
                                )
        End If

        ' Windows Forms and web server clients hand the delete to DalvaVanProvider. The shortcut,
        ' warning checks and audit below run only for other client types.
        Select Case mSysArgs.ClientType
            ' On success the provider path broadcasts the Delete action with the Id the caller
            ' passed.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServer
                Dim myMethodResult As New Torvovia.Core.MethodResult()
                If Not mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myMethodResult.ErrorMessage) Then
                    myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error
                Else
                    If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                End If
                Return myMethodResult
        End Select

        Try

            'Ensure Pk value is valid
            Dim myMethodResult As Torvovia.Interfaces.IMethodResult = OpenRecord(value)
            ' When the opened record already has a DeletedDate earlier than the server date and
            ' EnforceDelete is off, the call reports Success without changing the database.
            If myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
            End If
            ' A failed open, for example an Id with no row, is returned unchanged.
            If Not myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return myMethodResult
            End If

            ' Passing True means warnings never stop the delete at this point; only errors do.
            myMethodResult = DeleteRecordOK(value, True)
            If Not myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return myMethodResult

            ' CInt converts value here, so a non-numeric Id throws and ends up in the Catch below.
            ' DeleteChildren in this class always succeeds.
            myMethodResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If Not myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return myMethodResult
            Dim arguments As New FilterArguments()
            With arguments
                .ClearFilterParameters()
                .Id = value
                ' The DELETE is built from an Id = value filter and disposed after it runs; its
                ' affected-row count is not checked.
                Using myDbCommand = CreateDeleteDbCommand(arguments)
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
            End With 'arguments
            ' RecordIsDeleted is set only after the DELETE has run without an exception.
            RecordIsDeleted = True
            DeleteRecordAudit()
            'broadcast ID and required action to any interested
            'parties
            If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception

            ' SQL Server error 547, raised when a constraint blocks the delete, is passed to
            ' CreateForeignKeyConstraintErrorMessage; any other exception is wrapped with this
            ' class's own prefix.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New Torvovia.Core.MethodResult("Error Deleting 'Custom Pallet Card Report Format' Record: " & ex.Message, ex)
            End If

        End Try

    End Function

    ''' <summary>
    ''' For local clients no lookup is made. The result starts as Failed and becomes Success unless
    ''' it already carries an error, or a warning that ignoreWarnings does not override. On the
    ''' provider path, the provider fills both messages and its return value sets the status.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim myMethodResult As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServer

                If Not mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myMethodResult.ErrorMessage, myMethodResult.WarningMessage, ignoreWarnings) Then
                    myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                Else
                    myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                End If
                Return myMethodResult
        End Select

        Dim className As String = ClassNameAsWords

        If Len(myMethodResult.ErrorMessage) > 0 Then Return myMethodResult
        If ignoreWarnings Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        If Len(myMethodResult.WarningMessage) > 0 Then Return myMethodResult

        myMethodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Return myMethodResult

    End Function

    ''' <summary>
    ''' The base helper gets a fresh instance built with mSysArgs only, so it does not share this
    ''' object's mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New CustomPalletCardReportFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' ClearFilterParameters is not called, so the filter keeps whatever default deleted-date
    ''' parameter the FilterArguments constructor added.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim arguments As New FilterArguments()
        Return DeleteRecordsByFilterArguments(arguments, False, False)
    End Function

    ''' <summary>
    ''' Succeeds without any database work; DeleteRecord still calls it at its fixed place in the
    ''' delete order.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Custom Pallet Card Report Format", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArguments As New FilterArguments()
        If EnforceDelete Then filterArguments.ClearFilterParameters()
        Return filterArguments
    End Function

    ''' <summary>
    ''' Works through a separate instance, so this object's own row and state are left untouched. A
    ''' failed open or save throws ApplicationException with the result's message instead of
    ''' returning a result.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim tmpCls As New CustomPalletCardReportFormat(mSysArgs, mDbTransaction)
        Dim myMethodResult As Torvovia.Interfaces.IMethodResult = tmpCls.OpenRecord(value)
        If myMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New System.ApplicationException(myMethodResult.ErrorMessage)
        End If
        ' The deleted date is read before it is cleared and moved back one minute; for example, a
        ' record deleted at 10:30 passes 10:29 to ReActivateChildRecords. Setting EmptyDateValue
        ' makes the setter mark the record live again.
        Dim originalDeletedDate As DateTime = tmpCls.DeletedDate.AddMinutes(-1)
        tmpCls.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        myMethodResult = tmpCls.SaveRecord()
        If myMethodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Throw New System.ApplicationException(myMethodResult.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' This class has no child records to reactivate, so the method does nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)


    End Sub

#End Region

#Region " ListMethods"

    ''' <summary>
    ''' A fresh FilterArguments is used without clearing, so the constructor's default deleted-date
    ''' parameter applies.
    ''' </summary>
    Public Function CustomPalletCardReportFormats() As IQueryable(Of CustomPalletCardReportFormat)
        Return CustomPalletCardReportFormats(New CustomPalletCardReportFormat.FilterArguments)
    End Function

    ''' <summary>
    ''' Each returned row is loaded into its own instance that shares this object's mSysArgs and
    ''' mDbTransaction. The result wraps an array with AsQueryable, so any further LINQ operators
    ''' run in memory, not in SQL.
    ''' </summary>
    Private Function CustomPalletCardReportFormats(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of CustomPalletCardReportFormat)
        Dim lst As New List(Of CustomPalletCardReportFormat)
        Dim myCustomPalletCardReportFormatCustomPalletCardReportFormat As CustomPalletCardReportFormat

        Dim sql As String = "SELECT  CustomPalletCardReportFormatId, CustomPalletCardReportFormatCode, CustomPalletCardReportFormatDescription, DeletedDate" &
            ", CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomPalletCardReportFormat]"
        Dim orderBy As String = String.Empty

        Dim datTable As DataTable
        Using sqlCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using
        For Each myRow As DataRow In datTable.Rows
            myCustomPalletCardReportFormatCustomPalletCardReportFormat = New CustomPalletCardReportFormat(mSysArgs, mDbTransaction)
            myCustomPalletCardReportFormatCustomPalletCardReportFormat.OpenRecordByDataRow(myRow)
            lst.Add(myCustomPalletCardReportFormatCustomPalletCardReportFormat)
        Next

        Return lst.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New CustomPalletCardReportFormat.FilterArguments)
    End Function


    ''' <summary>
    ''' Only an empty OptionalStringArgument is accepted locally; any other value throws. The WHERE
    ''' clause built from the filter arguments is combined with LIST_SQL and its ORDER BY.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim orderBy As String
        Dim noRecs As String

        ' Windows Forms and web server clients get the list from DalvaVanProvider, and the SQL
        ' below is not used for them.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = LIST_SQL
                orderBy = LIST_SQL_ORDER_BY
                noRecs = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, where, orderBy, noRecs)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

    End Function

    ''' <summary>
    ''' Code and description get spaced display aliases, while the Id keeps its column name.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CustomPalletCardReportFormatId, CustomPalletCardReportFormatCode As [Custom Pallet Card Report Format Code], CustomPalletCardReportFormatDescription As [Custom Pallet Card Report Format Description] FROM [dbo].[CustomPalletCardReportFormat]"
    ''' <summary>
    ''' Sorts list rows by the description text.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomPalletCardReportFormatDescription"

    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New CustomPalletCardReportFormat.FilterArguments)

    End Function 'FetchListForComboControl

    '
    '   DEVELOPER NOTE, This default variablised method allows the developer to build a custom version of
    '   the methods below directly in this generated class.
    '
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sql As String
        Dim orderBy As String
        Dim groupBy As String
        Dim where As String

        ' Combo lists return two columns, ID and Code, sorted by code; the first assignment to
        ' orderBy is replaced by the second.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBy = ""
                orderBy = ""
                sql = "SELECT  [dbo].[CustomPalletCardReportFormat].CustomPalletCardReportFormatId As [ID], [dbo].[CustomPalletCardReportFormat].CustomPalletCardReportFormatCode AS [Code] FROM [dbo].[CustomPalletCardReportFormat]"
                orderBy = " ORDER BY [dbo].[CustomPalletCardReportFormat].CustomPalletCardReportFormatCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        where = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, where, orderBy, groupBy)

    End Function 'FetchListForComboControl

    ''' <summary>
    ''' Checks that the code is unique within an in-memory DataTable rather than in the database;
    ''' GetMappedFieldNames first turns the field names into the column names used in that table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique( _
                    ByVal datTable As DataTable _
                    , ByVal row As DataRow _
                    ) As Boolean
        Dim Fields = New String() { _
                        FieldNames.CustomPalletCardReportFormatCode _
                        }
        Fields = GetMappedFieldNames(Fields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, Fields)
    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY to the overload below.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A missing filter is replaced by a new FilterArguments, which carries the default
    ''' deleted-date parameter. The caller's ORDER BY text is passed through unchanged, and
    ''' CreatedDateTime is not among the returned columns.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim sqlField As String
        Dim groupBy As String
        Dim where As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlField = "SELECT [dbo].[CustomPalletCardReportFormat].CustomPalletCardReportFormatId AS [ID]" & _
                    ", [dbo].[CustomPalletCardReportFormat].CustomPalletCardReportFormatCode AS [Code]" & _
                    ", [dbo].[CustomPalletCardReportFormat].CustomPalletCardReportFormatDescription AS [Description]" & _
                    ", [dbo].[CustomPalletCardReportFormat].DeletedDate AS [Deleted Date]" & _
                    ", [dbo].[CustomPalletCardReportFormat].ConcurTimeStamp AS [Concur Time Stamp]" & _
                    " FROM [dbo].[CustomPalletCardReportFormat] "
                groupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        where = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlField, where, orderBySql, groupBy)

    End Function

    ''' <summary>
    ''' No named fetches exist for local clients, so any fetchName raises SystemException naming
    ''' both the fetch and the class.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName

            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)

        End Select

    End Function

    ''' <summary>
    ''' No generic operations exist for local clients; the method returns False and sets errmsg to
    ''' say that the method name is not supported.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Like the string overload, this returns False for local clients and sets errMsg to name the
    ''' unsupported fetch.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsForms, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select

    End Function


    ''' <summary>
    ''' Passes Nothing as the filter, unlike CustomPalletCardReportFormats(), which passes a new
    ''' FilterArguments with its default deleted-date parameter.
    ''' </summary>
    Public Function ListAsCustomPalletCardReportFormats() As List(Of CustomPalletCardReportFormat)
        Return ListAsCustomPalletCardReportFormats(Nothing)
    End Function

    ''' <summary>
    ''' Runs the same query and row loading as CustomPalletCardReportFormats, but returns the List
    ''' itself rather than a queryable.
    ''' </summary>
    Private Function ListAsCustomPalletCardReportFormats(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of CustomPalletCardReportFormat)
        Dim lst As New List(Of CustomPalletCardReportFormat)
        Dim myCustomPalletCardReportFormatCustomPalletCardReportFormat As CustomPalletCardReportFormat

        Dim sql As String = "SELECT  CustomPalletCardReportFormatId, CustomPalletCardReportFormatCode, CustomPalletCardReportFormatDescription, DeletedDate" &
            ", CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomPalletCardReportFormat]"
        Dim orderBy As String = String.Empty

        Dim datTable As DataTable
        Using sqlCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using
        For Each myRow As DataRow In datTable.Rows
            myCustomPalletCardReportFormatCustomPalletCardReportFormat = New CustomPalletCardReportFormat(mSysArgs, mDbTransaction)
            myCustomPalletCardReportFormatCustomPalletCardReportFormat.OpenRecordByDataRow(myRow)
            lst.Add(myCustomPalletCardReportFormatCustomPalletCardReportFormat)
        Next

        Return lst

    End Function


#End Region

#Region "From Record Methods"
    ''' <summary>
    ''' The four ...ByDeletedDate methods filter DeletedDate &gt;= value without clearing the
    ''' default parameter first; for example, a value of the first of a month selects rows with a
    ''' DeletedDate on or after that day.
    ''' </summary>
    Public Function CustomPalletCardReportFormatsByDeletedDate(ByVal value As Date) As IQueryable(Of CustomPalletCardReportFormat)
        Dim arguments As New FilterArguments
        arguments.DeletedDate(">=") = value
        Return CustomPalletCardReportFormats(arguments)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim arguments As New FilterArguments
        arguments.DeletedDate(">=") = value
        Return ListAsDataTable(arguments)

    End Function

    Public Function ListAsCustomPalletCardReportFormatsByDeletedDate(ByVal value As Date) As List(Of CustomPalletCardReportFormat)

        Dim arguments As New FilterArguments
        arguments.DeletedDate(">=") = value
        Return ListAsCustomPalletCardReportFormats(arguments)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim arguments As New FilterArguments
        arguments.DeletedDate(">=") = value
        Return FetchListForComboControl(arguments)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim arguments As New FilterArguments
        arguments.DeletedDate(">=") = value
        ' The result is returned by assigning to the function name, VB's implicit return variable.
        RecordCountByDeletedDate = MyBase.RecordCount(arguments)

    End Function

#End Region

#Region " Constructors/finalizer"

    Public Sub New()

    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        'Calls its own version of MyBase.New (MyBase.New(sysArgs,transaction))
        'in order that the init() routine can access (New object).sysargs, (New object).dbtranscation
        MyBase.New(sysArgs, transaction)

    End Sub

    ''' <summary>
    ''' ClassNameAsWords supplies the wording for delete messages, and UsesDeletedDate tells the
    ''' base class that this table marks deletions with DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub


#End Region

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter turns the current row into a dictionary; the setter copies a dictionary back into
    ''' the row and rebuilds the state flags from the data.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A row is created first when none exists, so the setter also works on a freshly
            ' constructed object.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' The state flags are worked out after the copy: OldId comes from the Id, the record
            ' is new when the Id is 0, and it is deleted when DeletedDate is not EmptyDateValue.
            ' For example, data with Id 12 gives OldId 12 and mbIsNew False, so the next save
            ' updates WHERE Id = 12.
            OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.CustomPalletCardReportFormatId)) = 0 ' New record
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property


#Region " Initialization"

    ''' <summary>
    ''' Builds the in-memory table with columns in FieldNames.ToArray order. A new row gets Id 0,
    ''' empty strings for code and description, and EmptyDateValue as DeletedDate.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        'Create a new table object, can only have alphanumeric underscore characters
        mDataTable = New DataTable

        'Add columns to the table with datatype and default values
        With mDataTable
            Dim column As DataColumn
            column = New DataColumn(FieldNames.CustomPalletCardReportFormatId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(FieldNames.CustomPalletCardReportFormatCode, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)
            ' CreatedDateTime has no default, so new rows hold DBNull there, which its getter maps
            ' to Nothing.
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(column)
            ' DefaultValue is set to Nothing for the byte-array timestamp; the getter returns
            ' Nothing when the column holds DBNull.
            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

        End With

    End Sub
#End Region

End Class
