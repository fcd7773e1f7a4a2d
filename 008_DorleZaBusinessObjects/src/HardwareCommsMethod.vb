''' <summary>
''' Wraps one row of the [dbo].[HardwareCommsMethod] table, which holds an id, a code, a deleted
''' date, a created time and a concurrency timestamp. The row is kept in the inherited mDataRow, and
''' every property reads or writes it. For dotMorDotWeb and WebService clients, saving, deleting,
''' listing and the generic operations are handed to mSysArgs.DalvaVanProvider. For other clients,
''' SQL is built here and run through mDb and mDbTransaction. The nested FilterArguments class
''' carries the query conditions, and FieldNames and mDataTableInit define the column set. A save
''' validates the record, runs a timestamp-guarded INSERT or UPDATE, and then writes the returned id
''' and timestamp back into the row.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class HardwareCommsMethod
    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' This column name is also used as the find and display member, a filter key, a SQL parameter
    ''' name and a validation field. Changing it changes all of those together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "HardWareCommsMethodCode"
    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, which then appears in the delete error
    ''' messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Hardware Comms Method"

    ''' <summary>
    ''' Every filter condition, uniqueness attribute and SQL string in this class qualifies columns
    ''' with this bracketed schema name.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[HardwareCommsMethod]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase attaches this message to the ConcurTimeStamp field when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The value is "ConcurTimeStamp", which is never empty. So the Length &gt; 0 checks in
    ''' SaveRecord and IsTimeStampCurrent always take the timestamp path.
    ''' </summary>
    Private Const ConcurTimeStampFieldName As String = FieldNames.ConcurTimeStamp

#Region " Constructors "

    ''' <summary>
    ''' The constructors differ only in whether system arguments and a database transaction are
    ''' passed on to the base class.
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

#Region " NewCommon "

    ''' <summary>
    ''' The base setup runs first. The class name text and the UsesDeletedDate flag are then set on
    ''' top of it.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

#End Region

#Region " FilterArguments Class "

    ''' <summary>
    ''' Base-class code that only knows IFilterArguments gets back the nested type. That type
    ''' already holds this table's default deleted-date condition.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New HardwareCommsMethod.FilterArguments
    End Function

    ''' <summary>
    ''' Each property takes an optional SQL operator, "=" by default. The setter records a condition
    ''' keyed by table, column, DbType, value and operator. The getter reads back the recorded
    ''' value, or a default if none was set. For example, .Id("&lt;&gt;") = 5 records
    ''' HardwareCommsMethodId &lt;&gt; 5 for the [dbo].[HardwareCommsMethod] table.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id condition has been set. This is the same value the record's
                ' ID property uses for a missing key.
                Return GetFilterValue(Of Integer)(TABLE_NAME, NameOf(FieldNames.HardwareCommsMethodId), 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, NameOf(FieldNames.HardwareCommsMethodId), DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property HardWareCommsMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The filter key is DISPLAY_FIELDNAME, which is the same string as
                ' FieldNames.HardWareCommsMethodCode.
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' The fallback Nothing becomes DateTime.MinValue for this value type. An unset
                ' DeletedDate filter therefore reads back as MinValue.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, NameOf(FieldNames.DeletedDate), Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, NameOf(FieldNames.DeletedDate), DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Set a date range 
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            ' Both bounds go to the base SetDateRange. Whether the ends are inclusive is decided
            ' there.
            SetDateRange(TABLE_NAME, NameOf(FieldNames.DeletedDate), fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, NameOf(FieldNames.CreatedDateTime), Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, NameOf(FieldNames.CreatedDateTime), DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Set a date range 
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, NameOf(FieldNames.CreatedDateTime), fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' A binary filter on the row version. IsTimeStampCurrent uses it to check that the
                ' stored timestamp still matches the one held in memory.
                Return GetFilterValue(Of Byte())(TABLE_NAME, NameOf(FieldNames.ConcurTimeStamp), Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, NameOf(FieldNames.ConcurTimeStamp), DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every FilterArguments created here starts with the default deleted-date condition for
        ''' this table. HardwareCommsMethods(), ListAsDataTable(), DeleteAllRecords and the
        ''' ByDeletedDate searches never call ClearFilterParameters, so they keep it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, NameOf(HardwareCommsMethod.FieldNames.DeletedDate))
        End Sub

    End Class

    ''' <summary>
    ''' Maps a property name from a filter expression to its column. For example, a MemberInfo for
    ''' ID yields "HardwareCommsMethodId". The code property's name equals DISPLAY_FIELDNAME, so it
    ''' maps to itself. Any other property throws NotSupportedException instead of returning a
    ''' guess.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case NameOf(HardwareCommsMethod.ID)
                GetPropertysFieldName = NameOf(HardwareCommsMethod.FieldNames.HardwareCommsMethodId)
            Case DISPLAY_FIELDNAME
                GetPropertysFieldName = DISPLAY_FIELDNAME
            Case NameOf(HardwareCommsMethod.DeletedDate)
                GetPropertysFieldName = NameOf(HardwareCommsMethod.FieldNames.DeletedDate)
            Case NameOf(HardwareCommsMethod.CreatedDateTime)
                GetPropertysFieldName = NameOf(HardwareCommsMethod.FieldNames.CreatedDateTime)
            Case NameOf(HardwareCommsMethod.ConcurTimeStamp)
                GetPropertysFieldName = NameOf(HardwareCommsMethod.FieldNames.ConcurTimeStamp)
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

    ''' <summary>
    ''' Is Generic UI Enabled ?
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            ' Always False, so this type opts out of the generic UI.
            Return False
        End Get
    End Property

#Region " ToString "
    ''' <summary>
    ''' Shows the record as its code, through UniqueDescription.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function
#End Region

#Region " ComboControl UniqueDescription "
    ''' <summary>
    ''' Return a string that is unique to identify this record.  Typically this will be the same as ToString.  If ToString is not
    ''' unique for the record as the relationship to the parent was setup, then add the minimum joins to the object in this method
    ''' to make it unique.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The description is just the code. For example, a row with code "TCP" describes
            ' itself as "TCP".
            Dim sb As System.Text.StringBuilder

            sb = New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(Me.HardWareCommsMethodCode)

            Return sb.ToString
        End Get
    End Property
#End Region

#Region " ComboBox Properties "

    ''' <summary>
    ''' Lookup and display both use the code column, while the value and the primary key use the id
    ''' column. A combo bound to this object therefore shows codes and returns ids.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return NameOf(FieldNames.HardwareCommsMethodId) 'ValueMember
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return NameOf(FieldNames.HardwareCommsMethodId)
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#End Region

#Region " Handy subs for quick renaming of table members "

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Adds nothing to the base value. The override only keeps the member visible on this type.
    ''' </summary>
    Public ReadOnly Overrides Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region " Public Fields "

    ''' <summary>
    ''' A DBNull key reads as 0. Callers such as OpenRecord and DeleteRecord treat 0 as "no record
    ''' specified".
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow.Item(NameOf(FieldNames.HardwareCommsMethodId))) Then
                Return 0
            Else
                Return mDataRow.Item(NameOf(FieldNames.HardwareCommsMethodId))
            End If
        End Get
        Set(value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so reading ID afterwards gives 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item(NameOf(FieldNames.HardwareCommsMethodId)) = DBNull.Value
            Else
                mDataRow.Item(NameOf(FieldNames.HardwareCommsMethodId)) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' StringLength(20) and Required are attribute metadata for the UI. ValidateRecord itself only
    ''' checks that the code is not empty.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, NameOf(FieldNames.HardWareCommsMethodCode)),
    System.ComponentModel.DisplayName("Hard Ware Comms Method Code"),
    System.ComponentModel.DataAnnotations.StringLength(20),
    System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Hard Ware Comms Method Code is required")>
    Public Property HardWareCommsMethodCode As String
        Get
            ' New rows start with the column default of an empty string. An unfilled code
            ' therefore reads as "", which ValidateRecord rejects.
            Return CStr(mDataRow.Item(DISPLAY_FIELDNAME))
        End Get
        Set(value As String)
            ' Trim strips both ends, so " TCP " is stored as "TCP" and "   " becomes "". Nothing
            ' also becomes "".
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Assigning to this property also sets RecordIsDeleted, so the two never disagree after a set.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, NameOf(FieldNames.DeletedDate)),
    System.ComponentModel.DisplayName("Deleted Date"),
    System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            Return CDate(mDataRow.Item(NameOf(FieldNames.DeletedDate)))
        End Get
        Set(value As DateTime)
            ' MinValue, which is what Nothing gives for a DateTime, is stored as EmptyDateValue.
            ' Any other date marks the record deleted. For example, setting Date.Now sets
            ' RecordIsDeleted to True, and setting Nothing sets it to False.
            If value = DateTime.MinValue Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            Me.RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow.Item(NameOf(FieldNames.DeletedDate)) = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. It is filled by AddNew or by loaded data. The INSERT command does not send
    ''' this column.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, NameOf(FieldNames.CreatedDateTime)),
    System.ComponentModel.DisplayName("Created Date Time"),
    System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            If IsDBNull(mDataRow.Item(NameOf(FieldNames.CreatedDateTime))) Then
                Return Nothing
            Else
                Return CDate(mDataRow.Item(NameOf(FieldNames.CreatedDateTime)))
            End If
        End Get
    End Property

    <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, NameOf(FieldNames.ConcurTimeStamp)),
     System.ComponentModel.DisplayName("Concur Time Stamp"),
    System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing while the row has no timestamp yet, for example before a new
            ' record's first save.
            If IsDBNull(mDataRow.Item(NameOf(FieldNames.ConcurTimeStamp))) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item(NameOf(FieldNames.ConcurTimeStamp)), Byte())
            End If
        End Get
        Set(ByVal concurVal() As Byte)
            ' SaveRecord stores the timestamp returned by the database here, so the next UPDATE
            ' compares against the current version.
            mDataRow.Item(NameOf(FieldNames.ConcurTimeStamp)) = concurVal
        End Set
    End Property

#End Region

#Region " AddNew "

    ''' <summary>
    ''' Replaces the row with a fresh one whose id takes the column default of 0. Setting OldId to 0
    ''' and marking the record new makes the next SaveRecord run an INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False 'New records are not deleted

        mDataRow = Me.CreateDataRow
        ' The created time comes from the client clock at the moment AddNew runs.
        mDataRow.Item(NameOf(FieldNames.CreatedDateTime)) = Date.Now
        mDataRow.Item(NameOf(FieldNames.DeletedDate)) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

#End Region

#Region " Clone "

    ''' <summary>
    ''' Keeps every value of the current row but zeroes the id and marks it new, so the next
    ''' SaveRecord inserts a copy. The old timestamp stays in the row, but the insert sends the
    ''' timestamp parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0

        mDataRow.Item(NameOf(FieldNames.HardwareCommsMethodId)) = 0

    End Sub

#End Region

#Region " RecordExists "

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        ' The check itself is done by the base implementation.
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(value As Object) As Boolean
        ' DBNull returns False without a query. Any other value is converted to Integer by the Id
        ' filter property, so a non-numeric value throws.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = value
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region " PopulateDataRow "

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' The blank row comes from a new instance's mDataTable, so it has this class's columns and
        ' defaults. The base overload then copies the listed fields.
        Dim newDataRow As DataRow = New HardwareCommsMethod(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow

        Me.InitDataRow(dataRow, newDataRow, FieldNames.ToArray)

    End Sub

#End Region

#Region " FetchValue "

    Public Function GetIdByCode(ByVal value As String) As Int32
        ' Looks up the id for a code, typed as Int32, through the base generic helper.
        Return MyBase.GetIdByCode(Of Int32)(value)
    End Function

#End Region

#Region " GetFieldNames Method "

    Public Overrides Function GetFieldNames() As String()
        ' Returns the five column names in the same order as mDataTableInit and OpenRecordSelect.
        Return HardwareCommsMethod.FieldNames.ToArray
    End Function

#End Region

#Region " OpenRecord "

    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        'Try to load the record from the database against the Primary Key
        If CInt(value) = 0 Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")

        'Return the result of the filter args
        Dim filterArgs As New FilterArguments
        ' Clears any conditions and then filters on the primary key alone. Because CInt(Nothing)
        ' is 0, a Nothing argument is also rejected by the check above.
        With filterArgs
            .ClearFilterParameters()
            .Id() = value
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByHardWareCommsMethodCode(ByVal hardWareCommsMethodCode As String) As Torvovia.Interfaces.IMethodResult
        ' The argument is compared exactly as given. Codes saved through the property setter are
        ' stored trimmed.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .HardWareCommsMethodCode() = hardWareCommsMethodCode
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForHardWareCommsMethodCode(ByVal hardWareCommsMethodCode As String) As Boolean
        ' Uses the same exact-match code filter as OpenRecordByHardWareCommsMethodCode, but only
        ' reports whether a row exists.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .HardWareCommsMethodCode() = hardWareCommsMethodCode
        End With
        Return Me.RecordExists(filterArgs)
    End Function

#End Region

#Region " SaveRecord "

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        ' Forwards to the base overload. Which broadcast setting it uses is decided there.
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
        ' The insert-or-update action is fixed from mbIsNew before anything runs. It is used for
        ' both the audit and the broadcast.
        Dim action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        Dim errors As List(Of Torvovia.Interfaces.IValidateRecordResult)

        If mbIsNew Then
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.InsertAction
        Else
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.UpdateAction
        End If

        ' Remote clients never build SQL here. The whole save is handed to the provider.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.dotMorDotWeb, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService

                Dim convertResult As New Torvovia.Core.MethodResult

                ' SaveRecordData reports any failure text through convertResult.ErrorMessage. A
                ' broadcast happens only after a successful provider save.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, convertResult.ErrorMessage) Then

                    If broadCastEvents Then Me.Broadcast(action, Me.ID)

                    convertResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    convertResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure
                End If

                result = convertResult

            Case Else

                ' Cleared on every local save, so only the concurrency path below leaves it True.
                ReOpenRequired = False

                'Validate record before continuing to save
                errors = Me.ValidateRecord()
                ' The field check and the database checks fill the same list. An empty code, a
                ' duplicate code and a stale timestamp are therefore reported together.
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    result = New Torvovia.Core.MethodResult(errors)
                Else

                    ' With no changes, the method returns Success without a database call, audit
                    ' or broadcast, and mbIsNew keeps its value.
                    If Not Me.HasChanges Then
                        'Nothing to change
                        result = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                    Else
                        Try
                            'Save the record
                            Dim dbCmd As System.Data.Common.DbCommand

                            ' SaveRecord passes mbIsNew as bIsInsert, so the command text and the
                            ' parameter directions always agree.
                            dbCmd = SaveRecordDbCommandCreate(mDb, mbIsNew)

                            ' Zero rows affected means the UPDATE's WHERE on id and timestamp
                            ' matched nothing. The early return then skips the id and timestamp
                            ' write-back, the audit, AcceptChanges and the broadcast.
                            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd) = 0 Then
                                ReOpenRequired = True
                                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Concurrency)
                            End If

                            ' ReturnId is filled by SCOPE_IDENTITY() in the insert batch. For
                            ' example, if the new row gets identity 12, the in-memory id becomes
                            ' 12.
                            If mbIsNew Then mDataRow.Item(NameOf(FieldNames.HardwareCommsMethodId)) = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))

                            ' Stores the timestamp the batch read back after the write, so the
                            ' next update's WHERE clause matches.
                            If Me.ConcurTimeStampFieldName.Length > 0 Then mDataRow.Item(NameOf(FieldNames.ConcurTimeStamp)) = mDb.GetParameterValue(dbCmd, NameOf(FieldNames.ConcurTimeStamp))

                            'Save Audit if relevant
                            Me.SaveRecordAudit(action)

                            ' DataRow.AcceptChanges marks the row's current values, including the
                            ' new id and timestamp, as unchanged. This comes only after a
                            ' successful write.
                            mDataRow.AcceptChanges()

                            If broadCastEvents Then Me.Broadcast(action, Me.ID)

                            ' OldId now follows the saved id, so the next save is an UPDATE whose
                            ' @WhereId targets this row.
                            Me.OldId = Me.ID
                            mbIsNew = False
                            result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success

                        Catch ex As Exception
                            ' Any exception becomes a failed result. The row is not accepted and
                            ' mbIsNew keeps its earlier value, so a retry repeats the same kind of
                            ' save.
                            result = New Torvovia.Core.MethodResult("Error Saving Hardware Comms Method", ex)
                        End Try
                    End If
                End If

        End Select

        Return result
    End Function

#End Region

#Region " SaveCheckedListData "

    ''' <summary>
    ''' Remote clients hand the whole call to the provider. Locally, the method walks the checked
    ''' and unchecked key arrays and returns the first failing save or delete result.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.dotMorDotWeb, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService

                Dim convertResult As New Torvovia.Core.MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, convertResult.ErrorMessage) Then
                    convertResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    convertResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure
                End If

                Return convertResult

            Case Else

                Dim parentKey As Integer = CInt(parentId)

                Dim filterArgs As New HardwareCommsMethod.FilterArguments
                With filterArgs
                    For recCount As Integer = 0 To checkedValues.Length - 1
                        Dim selectedKey As Integer = CInt(checkedValues(recCount))
                        .ClearFilterParameters()
                        If Me.RecordExists(filterArgs) = False Then
                            Me.AddNew()
                            Dim saveResult As Torvovia.Interfaces.IMethodResult = Me.SaveRecord(False)
                            If saveResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next
                    ' Each unchecked key is filtered by Id and deleted only if it exists.
                    ' Deletions already done are not undone when a later one fails. EnforceDelete
                    ' stays True on this object afterwards, and DeleteRecord reads that flag.
                    For recCount As Integer = 0 To unCheckedValues.Length - 1
                        Dim selectedKey As Integer = CInt(unCheckedValues(recCount))
                        .ClearFilterParameters()
                        .Id = selectedKey
                        If Me.RecordExists(filterArgs) Then

                            Me.EnforceDelete = True
                            Dim deleteResult As Torvovia.Interfaces.IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With

                ' Reached only when no save or delete in either loop returned a failure.
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

        End Select
    End Function

#End Region

#Region " ObjectHasChanges "

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            ' The check is left entirely to the base implementation.
            Return MyBase.HasChanges()
        End Get
    End Property


#End Region

#Region " SaveRecordDbCommand "

    ''' <summary>
    ''' Picks the INSERT or UPDATE text, then adds the shared value, timestamp and ReturnId
    ''' parameters to it.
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

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSql As System.Text.StringBuilder
        Dim myDbCommand As System.Data.Common.DbCommand

        sSql = New System.Text.StringBuilder
        sSql.Append("INSERT INTO [dbo].[HardwareCommsMethod](")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", DeletedDate")
        sSql.Append(") VALUES(")
        sSql.Append(" @" & NameOf(FieldNames.HardWareCommsMethodCode))
        sSql.Append(", @" & NameOf(FieldNames.DeletedDate))
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @" & NameOf(FieldNames.ConcurTimeStamp) & " = ConcurTimeStamp FROM [dbo].[HardwareCommsMethod] WHERE HardwareCommsMethodId= SCOPE_IDENTITY()")
        myDbCommand = myDb.GetSqlStringCommand(sSql.ToString)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE clause requires both the
    ''' id and the timestamp held in memory, so a row changed by someone else updates nothing. The
    ''' trailing SELECT returns the row's new timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSql As System.Text.StringBuilder
        Dim myDbCommand As System.Data.Common.DbCommand

        sSql = New System.Text.StringBuilder
        sSql.Append("UPDATE [dbo].[HardwareCommsMethod] SET ")
        sSql.Append(Me.SaveRecordUpdateSQLGet)
        sSql.Append(" WHERE HardwareCommsMethodId = @WhereId AND ConcurTimeStamp = @" & NameOf(FieldNames.ConcurTimeStamp))
        sSql.Append("; SELECT @ReturnId=@WhereId, @" & NameOf(FieldNames.ConcurTimeStamp) & " = ConcurTimeStamp FROM [dbo].[HardwareCommsMethod] WHERE HardwareCommsMethodId=@WhereId")
        myDbCommand = myDb.GetSqlStringCommand(sSql.ToString)

        ' @WhereId is bound to OldId rather than ID, so the row being updated is the one that was
        ' loaded or last saved.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand

    End Function

    ''' <summary>
    ''' This will create the sql to save/insert the record Add any extra Parameters for the save. Return the concur time stamp parameter
    ''' </summary>
    ''' <param name="myDb">The database object.</param>
    ''' <param name="myDbCommand">The DbCommand object that contains the command that has already been set up.</param>
    ''' <param name="bIsInsert">Is the command an insert command or an update command</param>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' The parameter names match the placeholders in both SQL texts. The cast to SqlCommand
        ' means this only works when mDb produces SQL Server commands; any other command type
        ' throws InvalidCastException.
        Dim oConcurParam As System.Data.SqlClient.SqlParameter
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.HardWareCommsMethodCode)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        oConcurParam = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & NameOf(FieldNames.ConcurTimeStamp), System.Data.SqlDbType.Binary, 14)
        ' For an insert, the timestamp parameter is output only. For an update, it carries the
        ' current value into the WHERE clause and brings back the new one.
        If bIsInsert Then
            oConcurParam.Direction = ParameterDirection.Output
        Else
            oConcurParam.Direction = ParameterDirection.InputOutput
            oConcurParam.Value = Me.ConcurTimeStamp
        End If

        ' Filled by both batches: with the new identity on insert, and with @WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " Validate Record "

    ''' <summary>
    ''' Field checks only, with no database access. Duplicate-code and concurrency checks are in
    ''' ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim Result As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim ThisValidateResult As Torvovia.Interfaces.IValidateRecordResult

        Result = New List(Of Torvovia.Interfaces.IValidateRecordResult)

        ' Because the setter trims, a code entered as spaces fails this check too.
        If String.IsNullOrEmpty(Me.HardWareCommsMethodCode) Then
            ThisValidateResult = New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Hard Ware Comms Method Code must be specified.")
            Result.Add(ThisValidateResult)
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Validate record using the database looking for any potential problems 
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        ' Counts other rows with the same code by filtering on code = value and Id <> the current
        ' id. For example, saving a new record (ID 0) with "TCP" while row 3 already holds "TCP"
        ' gives a count of 1 and a duplicate error.
        Dim ThisValidateResult As Torvovia.Interfaces.IValidateRecordResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .HardWareCommsMethodCode() = Me.HardWareCommsMethodCode
            .Id("<>") = Me.ID
        End With

        If Me.RecordCount(args) > 0 Then
            ThisValidateResult = New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Hard Ware Comms Method Code already exists.  Note: Check for any deleted record(s) " & _
            "which may conflict and reactivate if necessary.")
            errors.Add(ThisValidateResult)
        End If

        ' A mismatched timestamp is reported as a validation error, so SaveRecord stops before
        ' running the UPDATE.
        If Me.IsTimeStampCurrent = False Then
            ThisValidateResult = New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage)
            errors.Add(ThisValidateResult)
        End If

    End Sub

#End Region

#Region " Timestamps "

    ''' <summary>
    ''' Matches a row by OldId together with the in-memory timestamp. The base overload decides what
    ''' counts as current.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As FilterArguments
        If ConcurTimeStampFieldName.Length = 0 Then Return True
        filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = OldId
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterArgs)
    End Function


#End Region


#Region " DeleteRecord "

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As Torvovia.Interfaces.IMethodResult

        'Test the parameters
        If value.Equals(0) Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail, "Unable to delete " & Me.ClassNameAsWords & " & record where " & "HardwareCommsMethodId" & " has not been specified.")

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.dotMorDotWeb, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService

                Dim convertResult As New Torvovia.Core.MethodResult

                ' The provider receives the EnforceDelete flag and reports failure text through
                ' convertResult.ErrorMessage.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, convertResult.ErrorMessage) Then

                    If broadCastEvents Then Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.DeleteAction, value)

                    convertResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    convertResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure
                End If

                Return convertResult

            Case Else

                Try

                    ' Loading the record first gives access to its DeletedDate for the check
                    ' below, and confirms that the id exists.
                    result = Me.OpenRecord(value)

                    'Test if date delete set is more than today
                    'This means the record was soft deleted yesterday or before, but not a previous version
                    If result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

                    'Test for successful method
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return result

                    ' Local deletes always pass True for ignoreWarnings, whatever the caller
                    ' supplied.
                    result = DeleteRecordOK(value, True)

                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return result

                    'Delete children - method will determine if it is to soft delete children
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' DeleteChildren in this class always returns Success, so this check only
                    ' matters if child handling is added there.
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return result
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = value
                        ' The delete SQL comes from the base CreateDeleteDbCommand, filtered on
                        ' this id. The rows-affected count is not checked.
                        Using dbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, dbCommand)
                        End Using
                    End With

                    ' The flag, the audit and the broadcast all follow the executed delete, in
                    ' that order.
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then Me.Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.DeleteAction, value)

                    'Return result
                    result = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' Only a SqlException with this Number gets the foreign-key message. Any
                    ' other exception falls through to the generic message.
                    If TypeOf ex Is System.Data.SqlClient.SqlException Then
                        If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    ' The message includes ex.Message, so the underlying database text reaches the
                    ' caller.
                    result = New Torvovia.Core.MethodResult("Error Deleting 'Hardware Comms Method' Record: " & ex.Message, ex)
                End Try

        End Select

        Return result

    End Function

    ''' <summary>
    ''' Remote clients let the provider fill the error and warning text. Locally, ignoreWarnings
    ''' returns a fresh Success. Otherwise the result comes back as is when it holds error or
    ''' warning text, and as Success when it holds none.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.dotMorDotWeb, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Fail
                End If

                Return result

            Case Else

                Dim ClassNameAsWordsInt As String = Me.ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If

                If ignoreWarnings Then
                    Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                End If

                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Return result

        End Select

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        ' A new instance using the same system arguments is passed to the base overload, which
        ' performs the per-id deletes.
        Return DeleteRecordsByIds(New HardwareCommsMethod(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses an uncleared FilterArguments, so the only condition is the default deleted-date one.
    ''' Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim fargs As New HardwareCommsMethod.FilterArguments
        Return DeleteRecordsByFilterArguments(fargs, False, False)
    End Function

    ''' <summary>
    ''' This type has no child records to remove, so the method always returns Success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As Torvovia.Interfaces.IMethodResult

        Try
            result = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)


            Return result

        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Hardware Comms Method", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

#End Region

#Region "ReActivateRecord "

    ''' <summary>
    ''' Works on a separate instance, so this object's own row is untouched. Any failed open or save
    ''' throws ApplicationException carrying the result's error text.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If Me.DeletedDateFieldName.Length > 0 Then
            Dim obj As New HardwareCommsMethod(Me.mSysArgs, Me.mDbTransaction)

            'Open the Version record 
            Dim result As Torvovia.Interfaces.IMethodResult
            result = obj.OpenRecord(value)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

            'Set the deleted date back to originate date
            'Deduct 1 minute to avoid same time data compare issue of child record re-activation
            Dim originalDeletedDate As DateTime

            ' For example, a record deleted at 10:30 gives an originalDeletedDate of 10:29 for the
            ' child reactivation.
            originalDeletedDate = obj.DeletedDate.AddMinutes(-1)
            obj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            ' The save goes through full validation, so reactivation throws if the code is empty,
            ' the code is now used by another row, or the timestamp is stale.
            result = obj.SaveRecord()
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)

            'Reactivate Child Records if any
            Me.ReActivateChildRecords(value, originalDeletedDate)

        End If

    End Sub

    ''' <summary>
    ''' Perform any re-activation of child object records which were 
    ''' soft deleted together because of the soft delete of a parent or ancestor object
    ''' </summary>
    ''' <param name="value">The primary key value of the record that has been deleted</param>
    ''' <param name="originalDeletedDate">The deleted date when the parent was originally soft deleted</param>
    ''' <remarks>
    ''' Only records deleted at the exact date and time of their parent are re-activated.
    ''' It is possible for Audit enquiry to look for records soft deleted earlier
    ''' </remarks>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#End Region

#Region "HardwareCommsMethods  "

    ''' <summary>
    ''' Starts from a new FilterArguments, so the default deleted-date condition applies.
    ''' </summary>
    Public Function HardwareCommsMethods() As IQueryable(Of HardwareCommsMethod)
        Return HardwareCommsMethods(New FilterArguments)
    End Function

    ''' <summary>
    ''' Each result row becomes its own object, loaded through OpenRecordByDataRow and sharing this
    ''' instance's system arguments and transaction. The IQueryable wraps an in-memory array, so any
    ''' further LINQ runs in memory, not in SQL.
    ''' </summary>
    Private Function HardwareCommsMethods(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of HardwareCommsMethod)

        Dim DatItem As HardwareCommsMethod
        Dim DatItems As List(Of HardwareCommsMethod)
        Dim DatTable As DataTable
        Dim ListSQL As String

        ' No ORDER BY is added, so rows come back in whatever order the database returns them.
        ListSQL = FieldNames.OpenRecordSelect
        Dim sFormat As String = String.Empty
        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, ListSQL, sFormat)
            DatTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCommand)
        End Using

        DatItems = New List(Of HardwareCommsMethod)

        For Each recRow In DatTable.Rows
            DatItem = New HardwareCommsMethod(Me.mSysArgs, Me.mDbTransaction)
            DatItem.OpenRecordByDataRow(CType(recRow, DataRow))
            DatItems.Add(DatItem)
        Next

        Return DatItems.ToArray.AsQueryable

    End Function

#End Region

#Region " ListAsDataTable "

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        ' The default filter keeps the deleted-date condition.
        Return Me.ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Only the id and the code are listed. The code is aliased to a readable column header.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT HardwareCommsMethodId, HardWareCommsMethodCode As [Hard Ware Comms Method Code] FROM [dbo].[HardwareCommsMethod]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY HardWareCommsMethodCode"

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim datTable As DataTable
        Dim ListSQL As String
        Dim ListSqlOrder As String
        Dim ListSqlGroupBy As String
        Dim WhereSql As String

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.dotMorDotWeb, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                ' Only an empty OptionalStringArgument is supported. VB treats Nothing as equal to
                ' "", so Nothing also takes this branch. Any other text throws SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        ListSQL = LIST_SQL
                        ListSqlOrder = LIST_SQL_ORDER_BY
                        ListSqlGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the recorded filter conditions, then combined with
                ' the select, order and group parts in CreateCommand.
                WhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, ListSQL, WhereSql, ListSqlOrder, ListSqlGroupBy)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCommand)
                End Using

                Return datTable
        End Select

    End Function

#End Region

#Region " FetchListForComboControl "

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        ' The default filter keeps the deleted-date condition.
        Return Me.FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim ListSQL As String
        Dim ListSQLOrder As String
        Dim ListSQLGroup As String
        Dim WhereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ListSQLGroup = ""
                ListSQLOrder = ""

                ' The combo query aliases the id as [ID] and sorts by code ascending. The empty
                ' ORDER BY set above is overwritten here.
                ListSQL = "SELECT  [dbo].[HardwareCommsMethod].HardwareCommsMethodId As [ID], [dbo].[HardwareCommsMethod].HardWareCommsMethodCode AS [Hard Ware Comms Method Code] FROM [dbo].[HardwareCommsMethod]"
                ListSQLOrder = " ORDER BY [dbo].[HardwareCommsMethod].HardWareCommsMethodCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        WhereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload runs the assembled select, where, order and group parts.
        Return FetchListForComboControl(filterArgs, ListSQL, WhereSql, ListSQLOrder, ListSQLGroup)

    End Function

    ''' <summary>
    ''' Uniqueness is judged on the code column alone, after GetMappedFieldNames maps it to the
    ''' column name used in datTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        Dim fields(0) As String

        fields(0) = DISPLAY_FIELDNAME

        fields = GetMappedFieldNames(fields)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function


#End Region

#Region " FetchList MethodResult "

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' Passes an empty ORDER BY, so no sorting is applied.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        Dim listSQL As String
        Dim listSQLGroup As String
        Dim whereSql As String

        ' A Nothing filter is replaced with a default one, which brings in the deleted-date
        ' condition.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' Returns the id, code, deleted date and timestamp under display aliases.
                ' CreatedDateTime is not included.
                listSQL = "SELECT [dbo].[HardwareCommsMethod].HardwareCommsMethodId AS [ID], [dbo].[HardwareCommsMethod].HardWareCommsMethodCode AS [Hard Ware Comms Method Code], [dbo].[HardwareCommsMethod].DeletedDate AS [Deleted Date], [dbo].[HardwareCommsMethod].ConcurTimeStamp AS [Concur Time Stamp] " &
                    "FROM [dbo].[HardwareCommsMethod] "
                listSQLGroup = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchList(filterArgs, listSQL, whereSql, orderBySql, listSQLGroup)
    End Function

#End Region

#Region " FetchDataSet "

    ''' <summary>
    ''' Remote clients go to the provider. Locally, no fetch names are defined, so every name throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.dotMorDotWeb, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function

#End Region

#Region " PerformGenericOperation "

    ''' <summary>
    ''' Locally, no method names are handled: errmsg is set and False is returned without throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.dotMorDotWeb, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService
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
    ''' This DataSet overload follows the same pattern: the provider handles remote clients, and
    ''' locally every name fails through errMsg and False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.dotMorDotWeb, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebService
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

#Region " ListAsHardwareCommsMethods "

    Public Function ListAsHardwareCommsMethods() As List(Of HardwareCommsMethod)
        ' Unlike HardwareCommsMethods(), this passes Nothing instead of a FilterArguments object,
        ' so no default deleted-date condition is supplied.
        Return Me.ListAsHardwareCommsMethods(Nothing)
    End Function

    ''' <summary>
    ''' Builds the same per-row objects as HardwareCommsMethods, but returns them as a List.
    ''' </summary>
    Private Function ListAsHardwareCommsMethods(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of HardwareCommsMethod)
        Dim datItem As HardwareCommsMethod
        Dim datItems As List(Of HardwareCommsMethod)
        Dim datTable As DataTable
        Dim ListSQL As String

        ListSQL = FieldNames.OpenRecordSelect
        Dim sFormat As String = String.Empty
        Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, ListSQL, sFormat)
            datTable = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbCommand)
        End Using

        datItems = New List(Of HardwareCommsMethod)

        For Each recRow In datTable.Rows
            datItem = New HardwareCommsMethod(Me.mSysArgs, Me.mDbTransaction)
            datItem.OpenRecordByDataRow(CType(recRow, DataRow))
            datItems.Add(datItem)
        Next

        ListAsHardwareCommsMethods = datItems

    End Function

#End Region

#Region " Extra Constructors and Open/Search Methods "
    ''' <summary>
    ''' Search for HardwareCommsMethods by the DeletedDate field value
    ''' </summary>
    Public Function HardwareCommsMethodsByDeletedDate(ByVal value As Date) As IQueryable(Of HardwareCommsMethod)

        ' The >= condition is added on top of the default deleted-date condition, because the
        ' filter is not cleared first. For example, a value of 1 January matches DeletedDate
        ' values on or after that date.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return Me.HardwareCommsMethods(filterArgs)

    End Function

    ''' <summary>
    ''' List HardwareCommsMethods as datatable by the DeletedDate field value
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        ' Uses the same >= DeletedDate filter as HardwareCommsMethodsByDeletedDate, returned
        ' through ListAsDataTable.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        ListAsDataTableByDeletedDate = ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' List HardwareCommsMethods by the DeletedDate field value
    ''' </summary>
    Public Function ListAsHardwareCommsMethodsByDeletedDate(ByVal value As Date) As List(Of HardwareCommsMethod)

        ' Same >= DeletedDate filter, returned as loaded objects.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        ListAsHardwareCommsMethodsByDeletedDate = Me.ListAsHardwareCommsMethods(filterArgs)

    End Function

    ''' <summary>
    ''' Fetch HardwareCommsMethods for combo control by the DeletedDate field value
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        ' Same >= DeletedDate filter, returned as combo rows sorted by code.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        FetchListForComboControlByDeletedDate = FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Count HardwareCommsMethods by the DeletedDate field value
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        ' Same >= DeletedDate filter, passed to the base RecordCount.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function


#End Region

#Region "Added Manually "
    ''' <summary>
    ''' Undefined is 0, the same value the ID property returns when the key is null.
    ''' </summary>
    Public Enum HardwareCommsMethodIndex
        Undefined = 0
        Tcpip = 1
        Serial = 2
    End Enum


#End Region

    'Hard Coded Schema Properties
#Region " Field Names "

    ''' <summary>
    ''' Most code in this class refers to these members through NameOf, which yields the member's
    ''' name rather than its value. Renaming a column therefore means renaming the constant itself,
    ''' not just changing its string.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' NameOf makes this resolve to "HardwareCommsMethodId", so Id and HardwareCommsMethodId
        ''' name the same column.
        ''' </summary>
        Public Const Id As String = NameOf(FieldNames.HardwareCommsMethodId)
        Public Const HardwareCommsMethodId As String = "HardwareCommsMethodId"
        Public Const HardWareCommsMethodCode As String = "HardWareCommsMethodCode"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Lists the same five columns as mDataTableInit, with no WHERE clause. Filters are
        ''' appended by CreateCommand.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  HardwareCommsMethodId, HardWareCommsMethodCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[HardwareCommsMethod]"

        Public Shared Function ToArray() As String()
            ' The order here must match the DataTable columns, because InitDataRow and
            ' GetFieldNames both use this array.
            Return {FieldNames.HardwareCommsMethodId, FieldNames.HardWareCommsMethodCode, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function

    End Class

    Public Overrides Function GetOpenRecordSelect() As String
        ' Base-class loading uses this to select all five columns.
        Return HardwareCommsMethod.FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Populate objects fields
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' The dictionary is built from the current row by the shared data helper.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' Creates the row first if none exists, then copies the dictionary into it. After
            ' that, the tracking state is derived from the values just copied.
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            'Update any controlling fields
            Me.OldId = Me.ID
            ' For example, data with id 7 sets OldId to 7 and mbIsNew to False, so the next save
            ' updates row 7. Id 0 makes the next save an INSERT.
            mbIsNew = (CInt(mDataRow.Item(NameOf(FieldNames.HardwareCommsMethodId))) = 0)

            ' Matches the DeletedDate setter's rule: any date other than EmptyDateValue counts as
            ' deleted.
            Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)


        End Set
    End Property

#End Region

#Region " Add DataTable Columns "

    Protected Overrides Sub mDataTableInit()

        ' Defines the in-memory row shape used by AddNew, InitDataRow and every property.
        mDataTable = New System.Data.DataTable

        With mDataTable
            Dim column As DataColumn

            column = New DataColumn(NameOf(FieldNames.HardwareCommsMethodId), GetType(Int32))
            ' A default of 0 means a new row reads as "no key" and saves as an INSERT.
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(NameOf(FieldNames.DeletedDate), GetType(DateTime))
            ' New rows start out as not deleted, which is the value the DeletedDate setter and
            ' RecordData treat as active.
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn(NameOf(FieldNames.CreatedDateTime), GetType(DateTime))
            ' No default is set, so rows not filled by AddNew or by loaded data fall into the
            ' getter's DBNull branch.
            .Columns.Add(column)

            column = New DataColumn(NameOf(FieldNames.ConcurTimeStamp), GetType(Byte()))
            ' With no usable default, a new row has no timestamp until the first save writes one
            ' back.
            column.DefaultValue = Nothing
            .Columns.Add(column)

        End With

    End Sub

#End Region

End Class
