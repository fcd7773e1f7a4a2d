' Holds one packing attribute record (id, code, description, deleted date, created time and
' concurrency stamp) in the single DataRow mDataRow, which every property reads and writes. Each
' save, delete and fetch first checks mSysArgs.ClientType: API and SERVICE clients hand the object
' to DalvaVanProvider, while all other clients build SQL against mDb inside mDbTransaction.
' Queries are described with the nested FilterArguments, whose setters record a column, type,
' value and operator for the base data helpers to turn into WHERE clauses. A local save runs
' ValidateRecord, then ValidateRecordUsingDatabase, then the insert or update, then copies the
' returned id and stamp back into the row. Because of this, mbIsNew and OldId must describe the
' row correctly before SaveRecord is called.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.Models

''' <summary>
''' Business object for one row of [dbo].[PackingAttribute], held in mDataRow. API and SERVICE
''' client types pass work to DalvaVanProvider; all others run SQL directly through mDb.
''' </summary>
<DataContract()> Public Class PackingAttribute
    Inherits BaseBusinessClass

#Region " Constants "

    ' Used for FetchList - but must match database field (and property name)'
    Public Const DISPLAY_FIELDNAME As String = "PackingAttributeDescription"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, so it is the wording that DeleteRecord puts into
    ''' its "Unable to delete" message.
    ''' </summary>
    Public Const ClassNameToText As String = "Packing Attribute"

    Public Const TABLE_NAME As String = "[dbo].[PackingAttribute]"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added against the ConcurTimeStamp field by ValidateRecordUsingDatabase whenever
    ''' IsTimeStampCurrent reports that the stored stamp no longer matches the one held in the row.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Used only by the local branch of ListAsDataTable, together with LIST_SQL_ORDER_BY. The
    ''' aliases contain spaces, so callers of that list must read the columns by their bracketed
    ''' names and not by the field names.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackingAttributeId, PackingAttributeCode As [Packing Attribute Code], PackingAttributeDescription As [Packing Attribute Description] FROM [dbo].[PackingAttribute]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackingAttributeDescription"

#End Region

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property used in a filter expression to its column; for example, a MemberInfo named
    ''' "ID" gives "PackingAttributeId". Any property not listed, such as UniqueDescription, raises
    ''' NotSupportedException, so a new filterable property needs its own Case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PackingAttributeId"
            Case "PackingAttributeCode"
                Return "PackingAttributeCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region " Overrides "

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property


    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Only the code is appended, so the result is just PackingAttributeCode, and ToString returns
    ''' the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New Text.StringBuilder

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(PackingAttributeCode)

            Return sb.ToString
        End Get
    End Property


    ''' <summary>
    ''' The code column is the lookup member, while the id serves as both the primary key and the
    ''' value member, and the description is what lists display.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "PackingAttributeCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PackingAttributeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PackingAttributeId"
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

#Region " Properties "

    ''' <summary>
    ''' A DBNull id reads as 0, which is the same value RecordData and OpenRecord treat as "no saved
    ''' record". Writing Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PackingAttributeId")) Then
                Return 0
            Else
                Return mDataRow("PackingAttributeId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PackingAttributeId") = DBNull.Value
            Else
                mDataRow("PackingAttributeId") = value
            End If
        End Set
    End Property


    <DisplayName("Code")>
    <RadPropertyKey("[dbo].[PackingAttribute]", "PackingAttributeCode")>
    <StringLength(20)>
    <Required(ErrorMessage:="Code is required")>
    Public Property PackingAttributeCode() As String
        Get
            ' CStr of a DBNull cell would throw, so this relies on mDataTableInit giving the
            ' column an empty-string default.
            Return CStr(mDataRow("PackingAttributeCode"))
        End Get
        Set(ByVal value As String)
            ' VB Trim turns Nothing into an empty string, so this setter never stores Nothing, and
            ' leading and trailing spaces are removed before validation and the uniqueness test
            ' see the value.
            mDataRow("PackingAttributeCode") = Trim(value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey("[dbo].[PackingAttribute]", "PackingAttributeDescription")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property PackingAttributeDescription() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[PackingAttribute]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' A Date of Nothing is Date.MinValue; it is swapped for EmptyDateValue so the column
            ' only ever holds EmptyDateValue for "not deleted". RecordIsDeleted is kept in step on
            ' every write, so assigning Nothing also marks the record live.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            Me.RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[PackingAttribute]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' CreatedDateTime has no column default, so rows not made by AddNew can hold DBNull
            ' here; those read as Nothing (Date.MinValue) instead of throwing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[PackingAttribute]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' ConcurTimeStamp is Nothing on a fresh row and is filled from the @ConcurTimeStamp
            ' output parameter after each local save.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region " FilterArguments "

    ''' <summary>
    ''' Each property setter records one condition keyed by TABLE_NAME and a column, with
    ''' arithOperator defaulting to "=". The getters read back the stored value, or 0, "" or Nothing
    ''' when no condition was set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Setting Id("&lt;&gt;") = 5 records PackingAttributeId &lt;&gt; 5;
        ''' ValidateRecordUsingDatabase relies on this form to leave the record itself out of its
        ''' duplicate test.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer

            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PackingAttributeId", 0)
            End Get

            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "PackingAttributeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PackingAttributeCode(Optional ByVal arithOperator As String = "=") As String

            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, "PackingAttributeCode", "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "PackingAttributeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PackingAttributeDescription(Optional ByVal arithOperator As String = "=") As String

            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get

            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date

            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get

            Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate through the base SetDateRange, instead of the single
        ''' operator comparison the DeletedDate property records.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date

            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get

            Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()

            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get

            Set(ByVal value As Byte())
                Me.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance starts with the base default DeletedDate parameter. Most methods
        ''' below call ClearFilterParameters before adding their own conditions; DeleteAllRecords,
        ''' the parameterless list methods and the ByDeletedDate helpers do not, so they keep it.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub
    End Class

#End Region

#Region " FieldNames "
    ' FieldNames eliminate the need to remember the name of the FeldName'

    Public Class FieldNames
        ''' <summary>
        ''' Id and PackingAttributeId name the same column, so code can use either spelling.
        ''' </summary>
        Public Const Id As String = "PackingAttributeId"

        Public Const PackingAttributeId As String = "PackingAttributeId"
        Public Const PackingAttributeCode As String = "PackingAttributeCode"
        Public Const PackingAttributeDescription As String = "PackingAttributeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The column order here matches ToArray and mDataTableInit, and OpenRecordByDataRow,
        ''' InitDataRow and the list methods read rows shaped by this select.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackingAttributeId, PackingAttributeCode, PackingAttributeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackingAttribute]"

        ''' <summary>
        ''' Returns a new array on each call, in the same order as OpenRecordSelect; InitDataRow and
        ''' GetFieldNames use it as the list of columns to copy.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
                PackingAttributeId,
                PackingAttributeCode,
                PackingAttributeDescription,
                DeletedDate,
                CreatedDateTime,
                ConcurTimeStamp
            }
        End Function

    End Class

#End Region

#Region " Constructors "

    ''' <summary>
    ''' All four constructors forward to the base; the class-specific setup runs in the NewCommon
    ''' override below.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs after the base setup so that ClassNameAsWords and UsesDeletedDate end with this class's
    ''' values; UsesDeletedDate marks this record type as one that carries a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region " Base Overrides "

    'Required by BaseBusinessClass
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' Builds a dictionary from mDataRow through Torvovia.Core.Data; the setter below
            ' accepts the same shape and reverses the mapping.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' This handles clone and complete data loading and checking RecordIsDeleted etc'

            If mDataRow Is Nothing Then
                ' A row must exist before RecordDataToDataRow can copy values into it, so an
                ' object that has never been opened or added gets one from NewData first.
                NewData()
            End If

            ' Make changes to datarow
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is taken from the incoming data because CreateUpdateDbCommand uses it as
            ' @WhereId. For example, data with PackingAttributeId 12 makes the next save an update
            ' of row 12.
            OldId = Me.ID
            ' An id of 0 marks an unsaved record, so the next SaveRecord will insert; a DBNull id
            ' would make CInt throw here.
            mbIsNew = CInt(mDataRow("PackingAttributeId")) = 0
            ' Recomputed from the loaded DeletedDate rather than copied, so any date other than
            ' EmptyDateValue marks the record deleted.
            Me.RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' The column defaults below are what CreateDataRow and InitDataRow's template row start from,
    ''' so every new row reads as id 0, empty code and description, and not deleted.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Me.mDataTable = New DataTable
        With Me.mDataTable
            Dim col As DataColumn

            col = New DataColumn("PackingAttributeId", GetType(Integer))
            ' A default of 0 is what lets RecordData and Clone treat a row as new.
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("PackingAttributeCode", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)

            ' No default is given, so this stays DBNull unless AddNew or a loaded record fills it;
            ' the insert SQL never writes this column.
            col = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)

            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub

#End Region

#Region " Custom methods "
#End Region

#Region " Routines for IBaseBusinessClass Interface "

#Region " AddNew "

    ' Implemented to prepare variables for data entry'
    Public Overrides Sub AddNew()
        ' Resetting the flags before the row is created makes the next SaveRecord take the insert
        ' path, with OldId 0 and the record marked live.
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False

        ' Replaces mDataRow outright, so any values from a previously opened record are dropped.
        mDataRow = CreateDataRow()

        ' This local time is only held in the row, since CreateInsertDbCommand does not send
        ' CreatedDateTime to the database.
        mDataRow.Item("CreatedDateTime") = Date.Now
        mDataRow.Item("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

#End Region

#Region " Clone "

    ''' <summary>
    ''' Keeps the current code, description and dates but zeroes the id and flags, so the next save
    ''' inserts a copy. The copy will fail the duplicate-code test in ValidateRecordUsingDatabase
    ''' unless the code is changed first.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item("PackingAttributeId") = 0
    End Sub

#End Region

#Region " Record Exists "

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull id can never match a row, so this returns False without querying. Any other
        ' value must convert to Integer, or CType throws.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments

            With filterArgs
                .ClearFilterParameters()
                .Id() = CType(value, Integer)
            End With

            Return Me.RecordExists(filterArgs)
        End If
    End Function

#End Region

#Region " InitDataRow "

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' The template shares this object's system arguments and transaction. Its table's NewRow
        ' supplies the default values that the base InitDataRow copies for each field in
        ' FieldNames.ToArray.
        Dim templateRecord As New PackingAttribute(mSysArgs, mDbTransaction)
        InitDataRow(dataRow, templateRecord.mDataTable.NewRow, PackingAttribute.FieldNames.ToArray)
    End Sub

#End Region

#Region " GetIdByCode "

    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Looks the id up by code through the base generic helper, typed as Integer to match
        ' PackingAttributeId.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region " GetFieldNames "

    Public Overrides Function GetFieldNames() As String()
        Return PackingAttribute.FieldNames.ToArray
    End Function

#End Region

#Region " OpenRecord "

    ''' <summary>
    ''' CInt of Nothing is 0, so a missing value reaches the same error as an explicit 0. Any other
    ''' value is opened through a filter holding only the Id condition.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        'Do we have an Id to open?'
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With
            Return Me.OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

#End Region

#Region " OpenRecordByFilterArguments "

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region " OpenRecordByOrigId "


    ''' <summary>
    ''' Opens through a single equality condition on the code, after ClearFilterParameters removes
    ''' the defaults.
    ''' </summary>
    Public Function OpenRecordByPackingAttributeCode(ByVal packingAttributeCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .PackingAttributeCode = packingAttributeCode
        End With

        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function


#End Region

#Region " RecordExistsForOrigId "


    ''' <summary>
    ''' The same code-only filter as OpenRecordByPackingAttributeCode, used as an existence test.
    ''' </summary>
    Public Function RecordExistsForPackingAttributeCode(ByVal packingAttributeCode As String) As Boolean
        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .PackingAttributeCode = packingAttributeCode
        End With

        Return Me.RecordExists(filterArgs)
    End Function


#End Region

#Region " SaveRecord "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' The API and SERVICE clients hand the whole object to DalvaVanProvider. That path runs no
    ''' local validation, HasChanges test or audit, and broadcasts only when the provider
    ''' reports success. Other clients validate, then save directly, then audit, accept changes
    ''' and broadcast in that order.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        'Factors to be considered when saving (i.e. doing an insert or update'
        '   - Insert vs Update'
        '       - Use mbIsNew if set or if OldId < 1 (shouldn't have both situations as a problem)'
        '       - OldId may also be needed in the Where part of an update statement.'
        '   - Concurrency conflicts can be handled by storing a timestamp and comparing it prior to saving updates.'
        '   - Concurrency conflicts should not need to be handled on inserts, but need to be handled in other places'
        '     where inserts may conflict with another user creating a record at the same time.'
        '   - What values need to be returned - e.g. identity value on insert, concurrency timestamps etc... - and can '
        '     be set in the actual data object or in the DataObject.  Any concurrency timestamp needs to be updated'
        '     in the DataObject otherwise the next save will fail unecessarily.  Sometimes the BO can set these values'
        '     so the UI doesn't have to, and sometimes it more efficient to set these values directly in the data object'
        '     instead of having to re-open the record to obtain them.'
        '   - Validation warnings can be generated here on save - e.g. a start date>end date can be a warning if needed'
        '     in special situations.'
        Dim result As IMethodResult = New MethodResult
        ' The action is fixed before either branch runs, so the broadcast after a save reports
        ' Insert or Update from mbIsNew as it stood when the save began.
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Insert
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.API, ISystemArguments.ClientTypeIndex.SERVICE
                With New MethodResult
                    ' The provider fills ErrorMessage on the result directly. Clone returns a
                    ' copy, so the With-block instance is not handed to the caller.
                    If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then Me.Broadcast(action, Me.ID)
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.ServerError
                    End If
                    Return .Clone
                End With

            ' Checks run in a fixed order: validation, then the database checks, then the change
            ' test, then the write. An invalid record is therefore rejected even when it has no
            ' pending changes.
            Case Else
                ' Clear down to allow re-use for Server Methods/Web Services that should always reOpen
                Me.ReOpenRequired = False

                ' Check for warnings + errors
                Dim errs As List(Of IValidateRecordResult) = Me.ValidateRecord
                ' Adds the duplicate-code and timestamp errors to the same list, so one result
                ' carries every problem found.
                Me.ValidateRecordUsingDatabase(errs)

                ' If there are warnings or error then don't save
                If errs.Count > 0 Then
                    ' Warnings and errors both block the save, because any entry in the list
                    ' returns here.
                    Return New MethodResult(errs)
                End If

                ' only save if there is something to save
                If Not HasChanges() Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                ' Create the database command
                Try
                    ' The id, code, description, deleted date and stamp parameters are all
                    ' attached here, before the command runs.
                    Dim retCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Check if a delete was prevented
                    If Data.ExecuteNonQuery(Me.mSysArgs, mDbTransaction, retCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    ' The insert returns SCOPE_IDENTITY in @ReturnId, which is the only way this
                    ' object learns its new id.
                    If mbIsNew Then
                        ' Insert Autoincrement id; may only be valid after saving record - so always update (safest)'
                        mDataRow("PackingAttributeId") = CInt(mDb.GetParameterValue(retCommand, "ReturnId"))
                    End If

                    'Refresh the unique concurrency field as this changes after every update - LEAVE AS "" IF NO FIELD'
                    If "ConcurTimeStamp".Length > 0 Then
                        ' The stamp changes on each write. Without copying it back, the next
                        ' update's WHERE clause would match no row and report a concurrency error.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(retCommand, "ConcurTimeStamp")
                    End If

                    ' The audit runs before AcceptChanges, while the row still holds its pending
                    ' changes.
                    Me.SaveRecordAudit(action)
                    'save all changes to defaultview'
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Me.Broadcast(action, Me.ID)

                    ' OldId and mbIsNew are updated only after the broadcast, so a following
                    ' SaveRecord is an update of this id.
                    OldId = Me.ID
                    mbIsNew = False

                    'Indicator to user that record has been saved
                    result.Result = IMethodResult.MethodResultStatus.Successful

                Catch e As Exception
                    ' Any exception from building or running the command, or from reading the
                    ' parameters, becomes an error result; the row keeps its unaccepted changes
                    ' and mbIsNew is unchanged.
                    result = New MethodResult("Error Saving Packing Attribute", e)
                End Try

                'Indicator to user that record has been saved
                Return result

        End Select
    End Function

#End Region

#Region " SaveCheckedListData "

    ''' <summary>
    ''' Locally, checkedValues adds new records through AddNew and SaveRecord(False), stopping at
    ''' the first failed save. unCheckedValues are removed through DeleteRecordsByFilterArguments.
    ''' parentId must convert to Integer.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.API, ISystemArguments.ClientTypeIndex.SERVICE
                With New MethodResult
                    If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, .ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.ServerError
                    End If
                    Return .Clone
                End With

            Case Else
                Dim parentIdValue As Integer = CInt(parentId)
                Dim filterArgs As New FilterArguments
                Dim myId As Integer

                With filterArgs
                    ' Add new records for those that need adding
                    For index As Integer = 0 To checkedValues.Length - 1
                        myId = CInt(checkedValues(index))
                        .ClearFilterParameters()

                        If Not Me.RecordExists(filterArgs) Then
                            Me.AddNew()

                            'Save record
                            Dim saveResult As IMethodResult = Me.SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return saveResult
                            End If
                        End If
                    Next

                    ' Delete records not required
                    For index As Integer = 0 To unCheckedValues.Length - 1
                        myId = CInt(unCheckedValues(index))
                        .ClearFilterParameters()
                        ' Each unchecked id is tested and deleted on its own; the first failed
                        ' delete is returned and later ids are left untouched.
                        .Id = myId

                        If Me.RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this object and is not reset afterwards, so
                            ' later deletes through the same instance are also enforced.
                            EnforceDelete = True
                            Dim deleteResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With
        End Select

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand

        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New Text.StringBuilder

        sql.Append("INSERT INTO [dbo].[PackingAttribute](")
        sql.Append("PackingAttributeCode")
        sql.Append(", PackingAttributeDescription")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @PackingAttributeCode")
        sql.Append(", @PackingAttributeDescription")
        sql.Append(", @DeletedDate")
        ' The second statement runs in the same batch, so SCOPE_IDENTITY gives the id of this
        ' insert, and the database-assigned stamp of the new row is returned in @ConcurTimeStamp.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackingAttribute] WHERE PackingAttributeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New Text.StringBuilder
        Dim myDbCommand As System.Data.Common.DbCommand

        sql.Append("UPDATE [dbo].[PackingAttribute] SET ")
        ' The SET list comes from the base SaveRecordUpdateSQLGet and must use the same parameter
        ' names that SaveRecordDbCommandCreateAddParameters adds.
        sql.Append(Me.SaveRecordUpdateSQLGet)

        sql.Append(" WHERE PackingAttributeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        ' @ReturnId simply echoes @WhereId, so the success branch of SaveRecord can read the same
        ' output parameter for both inserts and updates.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackingAttribute] WHERE PackingAttributeId=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(sql.ToString)

        ' OldId, not ID, locates the row, so the stored id is used even if the id column in the
        ' row was changed.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' These parameter names must match @PackingAttributeCode, @PackingAttributeDescription and
        ' @DeletedDate in the insert SQL and in the base-built SET list.
        myDb.AddInParameter(myDbCommand, "PackingAttributeCode", DbType.String, PackingAttributeCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PackingAttributeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The cast means mDb must produce SqlClient commands; another provider's command would
        ' make CType throw an InvalidCastException.
        With CType(myDbCommand, System.Data.SqlClient.SqlCommand)
            Dim prm As System.Data.SqlClient.SqlParameter
            prm = .Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
            If bIsInsert Then
                prm.Direction = ParameterDirection.Output
            Else
                prm.Direction = ParameterDirection.InputOutput
                ' On update the current stamp goes in for the WHERE comparison, and the new stamp
                ' comes back out through the same parameter.
                prm.Value = Me.ConcurTimeStamp
            End If
        End With

        ' Declared for both inserts and updates, because SaveRecord reads ReturnId only for
        ' inserts but both SQL batches assign it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region " ValidateRecord "

    ''' <summary>Returns a list of validation errors for the record.</summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        ' The code and description setters trim their values, so text made only of spaces is
        ' already empty here and fails this check.
        If String.IsNullOrEmpty(PackingAttributeCode) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("PackingAttributeCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(PackingAttributeDescription) Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors
    End Function


    'Need to check records in the database for uniqueness'
    'always done after standard validations in the ValidateRecord() method'
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        ' For example, when editing id 5 with code BOX, a row with id 9 and code BOX counts as a
        ' duplicate, while row 5 itself is excluded by the Id "<>" condition.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Filter parameters are cleared first, which removes the defaults, so the duplicate
            ' search also covers deleted rows; the message text asks the user to check for such
            ' records.
            .PackingAttributeCode = Me.PackingAttributeCode()

            ' Exclude primary key(s) in unique tests'
            .Id("<>") = Me.ID
        End With

        ' The timestamp test below runs even when a duplicate has been found, so both errors can
        ' be reported together.
        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("PackingAttributeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        'ConcurTimeStamp is evaluated in base SaveRecord() method (interface)'
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

#End Region

#Region " IsTimeStampCurrent "

    'Required overriden function'
    Public Overrides Function IsTimeStampCurrent() As Boolean
        'ConcurrencyTimeStampFieldName is defined as a constant for this BO.  If left as blank string - "" - then'
        'this method will always evaluate as true.'
        If "ConcurTimeStamp".Length = 0 Then Return True

        ' The stored row is matched by OldId and the stamp held in memory; the base overload
        ' decides currency from that filter.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(OldId)
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region " DeleteRecord "

    ''' <summary>
    ''' The local path runs in this order: open the record, skip it if already deleted, check
    ''' DeleteRecordOK, delete children, run the delete command, audit, broadcast. Each failed step
    ''' returns its result straight away, and any exception becomes an error result in the Catch
    ''' block.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        'Do we have an Id to open?'
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to delete " & Me.ClassNameAsWords & " & record where PackingAttributeId has not been specified.")
        End If

        'Do we have permission?'
        '   - Determined by record permissions, deletable settings for method and type of delete requested'
        '   - Note does not check for delete confirmation'
        '   - Handled by Security methods'

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.API, ISystemArguments.ClientTypeIndex.SERVICE
                With New MethodResult
                    If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, .ErrorMessage) Then
                        If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        .Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        .Result = IMethodResult.MethodResultStatus.ServerError
                    End If
                    Return .Clone
                End With

            Case Else
                Try
                    'Open the record'
                    Dim result As IMethodResult
                    ' Opening loads mDataRow, so DeletedDate below, and the audit after the
                    ' delete, both refer to the record being deleted.
                    result = Me.OpenRecord(value)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    ElseIf Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Me.EnforceDelete = False Then
                        'only return result success if already deleted and delete not being enforced
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    'Is this delete OK?'
                    result = Me.DeleteRecordOK(value, True)
                    ' Warnings are ignored at this step, because True is passed as ignoreWarnings
                    ' to DeleteRecordOK.
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If

                    'Check/Delete any children'
                    result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' DeleteChildren always succeeds for this type, so this check only stops the
                    ' delete if that changes.
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If

                    'Delete the record'
                    Dim filterArgs As New FilterArguments

                    With filterArgs
                        .ClearFilterParameters()

                        ' The delete filter holds only the id, because ClearFilterParameters runs
                        ' first; the SQL itself comes from the base CreateDeleteDbCommand.
                        .Id() = CInt(value)

                        Using myDbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(Me.mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    ' RecordIsDeleted is set without re-reading the row, so DeletedDate in memory
                    ' still holds the value loaded by OpenRecord.
                    Me.RecordIsDeleted = True

                    ' Create a new audit record to say a Delete has taken place'
                    Me.DeleteRecordAudit()

                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, CInt(value))

                    ' Indicator to UI that record has been deleted successfully'
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch e As Exception
                    ' Only a SqlException numbered 547 gets the special message; every other
                    ' failure, including other SQL errors, falls through to the general message.
                    If TypeOf e Is SqlClient.SqlException Then
                        Dim sqlError As SqlClient.SqlException = e
                        'Foreign key constraint error occurred (e.g. record in use)
                        If sqlError.Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(e.Message), e)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Packing Attribute' Record: " & e.Message, e)
                End Try
        End Select

    End Function

    ''' <summary>
    ''' The API and SERVICE clients ask DalvaVanProvider. Locally no rule is checked; the outcome
    ''' depends only on the messages already on the new result.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Return MethodResult.Result as MethodResult.MethodResultStatus.Successful when OK to delete.'

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Error)

        ' The result starts as Error, so a False answer from the provider, or an unexpected path,
        ' never reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.API, ISystemArguments.ClientTypeIndex.SERVICE
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return result

            Case Else
                Dim objectDescription As String = Me.ClassNameAsWords

                'Delete OK?
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Successful
                    Return result
                End If
        End Select
    End Function

#End Region


#Region " DeleteRecordsByIds "

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base routine is handed a new instance built only with mSysArgs, so it does not share
        ' this object's transaction.
        Return Me.DeleteRecordsByIds(New PackingAttribute(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#End Region


#Region " DeleteAllRecords "

    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments

        ' The filter arguments are not cleared, so only the constructor's default DeletedDate
        ' parameter restricts which rows are deleted. Events are not broadcast and warnings are
        ' not ignored.
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#Region " DeleteChildren "

    ''' <summary>
    ''' Returns success without querying anything; the Try block only matters if child deletes are
    ''' added.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            'Note that this particular object does not have any child records.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch e As Exception
            Return New MethodResult("Error deleting child records for Packing Attribute", e)
        End Try
    End Function

#End Region

#Region " GetDeleteFilterArguments "

    ''' <summary>
    ''' ClearFilterParameters is called only when EnforceDelete is set; otherwise the filter is
    ''' returned as the constructor built it.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments

        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function

#End Region

#Region " ReActivateRecord "

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Do we have an Id to open?'

        If Me.DeletedDate.ToString.Length = 0 Then
            'Not implemented for these tables'
            Return
        End If

        ' A separate instance is opened and saved, so this object's own row, flags and OldId are
        ' not changed by the reactivation.
        Dim packingAttributeRecord As New PackingAttribute(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = packingAttributeRecord.OpenRecord(value)
        ' A failed open or save throws InvalidOperationException with the result's message instead
        ' of returning a result.
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        'Get the original delete date'
        Dim originalDeletedDate As Date = packingAttributeRecord.DeletedDate.AddMinutes(-1)

        'Reset the deleted date'
        packingAttributeRecord.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

        'Save Record'
        result = packingAttributeRecord.SaveRecord()
        ' SaveRecord() runs the full local validation here, so a code now used by another record
        ' stops the reactivation. A deleted date that is 10:30 produces an originalDeletedDate of
        ' 10:29 for ReActivateChildRecords.
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' The body is empty because this type has no child records, so the original deleted date is
    ''' accepted and ignored.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        'Used when re-activating a parent record.'
    End Sub

#End Region

#End Region

#Region " Custom Routines "
#Region " FetchList As DataTable "

    ' Methods that support a grid list '


#Region " ByFilterArguments As DataTable "

    ''' <summary>
    ''' The filter arguments are not cleared, so the constructor's default DeletedDate parameter
    ''' applies to this list.
    ''' </summary>
    Public Function PackingAttributes() As IQueryable(Of PackingAttribute)
        Return Me.PackingAttributes(New FilterArguments)
    End Function


    Private Function PackingAttributes(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackingAttribute)
        Dim table As DataTable
        Dim listObject As PackingAttribute
        Dim listObjects As New List(Of PackingAttribute)
        'modify if field list updated
        Dim selectSql As String = PackingAttribute.FieldNames.OpenRecordSelect

        ' Create where string from arraylist
        Dim whereSql As String = String.Empty

        ' whereSql is empty, so every condition comes from filterArgs as Data.CreateCommand
        ' applies it to OpenRecordSelect.
        Using cmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            table = Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, cmd)
        End Using

        ' Each row becomes its own instance, sharing this object's system arguments and
        ' transaction, and is loaded through OpenRecordByDataRow.
        For Each myDataRow As DataRow In table.Rows
            listObject = New PackingAttribute(mSysArgs, mDbTransaction)
            listObject.OpenRecordByDataRow(myDataRow)
            listObjects.Add(listObject)
        Next

        ' AsQueryable over an in-memory array gives LINQ to Objects, so further Where or OrderBy
        ' calls run in memory, not as SQL.
        Return listObjects.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' API and SERVICE clients get the list from DalvaVanProvider. Locally only an empty
    ''' OptionalStringArgument is supported, and rows are sorted by description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Only the local branch checks OptionalStringArgument; the provider receives filterArgs
        ' unchanged.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.API, ISystemArguments.ClientTypeIndex.SERVICE
                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim selectSQL As String
                Dim selectOrderSql As String
                Dim selectLeftSql As String
                Select Case filterArgs.OptionalStringArgument
                    ' In VB, Nothing compares equal to "", so a Nothing argument also takes this
                    ' branch; any other value throws NotImplementedException.
                    Case Is = ""
                        selectSQL = LIST_SQL
                        selectOrderSql = LIST_SQL_ORDER_BY
                        selectLeftSql = ""

                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' Create where string from arraylist
                Dim whereSQL As String
                ' The WHERE text is built from the filter's stored conditions and passed to
                ' CreateCommand along with the select and the description ordering.
                whereSQL = Data.CreateWhereFromArrayList(filterArgs)

                Using myCommand As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL, selectOrderSql, selectLeftSql)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCommand)
                End Using
        End Select

    End Function

#End Region

#End Region

#Region " FetchListForComboControl As DataTable "

    ' Methods used to supply lookup combo box lists '
#Region " FetchListForComboControl "

    ''' <summary>
    ''' A fresh FilterArguments keeps its default DeletedDate parameter, so that parameter applies
    ''' to the combo list unless a caller passes other arguments.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New FilterArguments)
    End Function


    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim responseArgsSQL As String
        Dim selectLeftSql As String
        Dim selectOrderSql As String
        Select Case filterArgs.OptionalStringArgument
            Case Is = ""
                selectLeftSql = ""
                selectOrderSql = ""
                ' Returns only ID and Code, ordered by code. Nothing and "" both take this branch,
                ' and any other OptionalStringArgument throws.
                responseArgsSQL = "SELECT " & _
                    " [dbo].[PackingAttribute].PackingAttributeId As [ID]," & _
                    " [dbo].[PackingAttribute].PackingAttributeCode AS [Code]" & _
                    " FROM [dbo].[PackingAttribute]"
                selectOrderSql = " ORDER BY [dbo].[PackingAttribute].PackingAttributeCode ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)
        Return Me.FetchListForComboControl(filterArgs, responseArgsSQL, whereSQL, selectOrderSql, selectLeftSql)
    End Function

#End Region

#End Region

#Region " FetchListTestUnique As DataTable "

    ''' <summary>
    ''' Checks that the code in row is unique within datTable alone, with no database query.
    ''' GetMappedFieldNames first maps PackingAttributeCode to whatever column name datTable uses
    ''' for it.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As DataRow) As Boolean
        ' Default to FetchListForComboControl'
        Dim columnName() As String = New String() {"PackingAttributeCode"}

        ' Map alias column values'
        columnName = Me.GetMappedFieldNames(columnName)

        Return Data.IsRecordUniqueInDataTable(datTable, row, columnName)
    End Function

#End Region

#Region " FetchList As Object "

    ' Methods that support a grid list '

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        ' An empty orderBySql leaves the ordering to the base FetchList.
        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)
    End Function

#Region " ByFilterArgumentsSortArgs As DataTable "

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim selectSql As String
        Dim selectLeftSql As String
        Dim whereSql As String

        ' A Nothing filter is replaced with new FilterArguments, so the default DeletedDate
        ' parameter applies.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Select Case filterArgs.OptionalStringArgument
            Case Is = ""
                ' The aliases, such as [Deleted Date] and [Concur Time Stamp], are the column
                ' names that grid callers receive.
                selectSql = "SELECT [dbo].[PackingAttribute].PackingAttributeId AS [ID], [dbo].[PackingAttribute].PackingAttributeCode AS [Code]" & _
                    ", [dbo].[PackingAttribute].PackingAttributeDescription AS [Description], [dbo].[PackingAttribute].DeletedDate AS [Deleted Date]" & _
                    ", [dbo].[PackingAttribute].ConcurTimeStamp AS [Concur Time Stamp] " & _
                    "FROM [dbo].[PackingAttribute] "
                selectLeftSql = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select


        ' Create where string from arraylist
        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        'Add a filter to stop the ugly system record from appearing.
        whereSql &= IIf(whereSql.Length = 0, "", " AND ") & "[PackingAttribute].PackingAttributeId > 0"

        ' The id condition is appended after the filter's own conditions. With no filter
        ' conditions the WHERE text is only [PackingAttribute].PackingAttributeId > 0; otherwise "
        ' AND " joins the two, so ids of 0 or below never appear in the list.
        Return Me.FetchList(filterArgs, selectSql, whereSql, orderBySql, selectLeftSql)
    End Function

#End Region

#Region " FetchDataSet "

    ''' <summary>
    ''' Only API and SERVICE clients can fetch a DataSet; any other client type gets
    ''' NotImplementedException naming fetchName and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.API, ISystemArguments.ClientTypeIndex.SERVICE
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function


    ''' <summary>
    ''' Other client types get False and a message in errmsg rather than an exception, unlike
    ''' FetchDataSet.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.API, ISystemArguments.ClientTypeIndex.SERVICE
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function


    ''' <summary>
    ''' This overload follows the same rule, with the DataSet passed straight to DalvaVanProvider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.API, ISystemArguments.ClientTypeIndex.SERVICE
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function


#End Region

#End Region

#Region " List As Strongly Typed Data Objects "

    Public Function ListAsPackingAttributes() As System.Collections.Generic.List(Of PackingAttribute)
        ' Nothing is passed through as the filter, so Data.CreateCommand decides what a missing
        ' filter means for this list.
        Return Me.ListAsPackingAttributes(Nothing)
    End Function


    Private Function ListAsPackingAttributes(ByVal filterArgs As IFilterArguments) As System.Collections.Generic.List(Of PackingAttribute)
        Dim table As DataTable
        Dim listObject As PackingAttribute
        Dim listObjects As New System.Collections.Generic.List(Of PackingAttribute)
        'modify if field list updated
        Dim selectSql As String = PackingAttribute.FieldNames.OpenRecordSelect

        ' Create where string from arraylist
        Dim whereSql As String = String.Empty

        ' Rows are read through OpenRecordSelect and loaded one instance per row, as in
        ' PackingAttributes, but the result is returned as a List instead of an IQueryable.
        Using cmd = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            table = Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, cmd)
        End Using

        For Each myDataRow As DataRow In table.Rows
            listObject = New PackingAttribute(mSysArgs, mDbTransaction)
            listObject.OpenRecordByDataRow(myDataRow)
            listObjects.Add(listObject)
        Next

        Return listObjects

    End Function

#Region " FetchListWithProperties "

    Public Function ListAsPackingAttributesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of PackingAttribute)
        Dim listObjects As New List(Of PackingAttribute)
        ' The base FetchListWithProperties builds the table from filterArgs and propertyList, and
        ' each row is then loaded into a new instance through OpenRecordByDataRow.
        Dim table As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

        For Each myDataRow As DataRow In table.Rows
            Dim listObject = New PackingAttribute(mSysArgs, mDbTransaction)
            listObject.OpenRecordByDataRow(myDataRow)
            listObjects.Add(listObject)
        Next myDataRow

        Return listObjects
    End Function

#End Region

#End Region

#Region " Join Routines "
#End Region

#Region " Custom FetchList Group Routines"

    ''' <summary>
    ''' Adds DeletedDate &gt;= value to a filter that is not cleared, so the constructor's default
    ''' parameter stays in place alongside it.
    ''' </summary>
    Public Function PackingAttributesByDeletedDate(ByVal value As Date) As IQueryable(Of PackingAttribute)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.PackingAttributes(filterArgs)
    End Function


    ''' <summary>
    ''' The same DeletedDate &gt;= value filter is applied through ListAsDataTable, so API and
    ''' SERVICE clients get the list from the provider.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function


    ''' <summary>
    ''' Through the private list overload, the filter is passed to Data.CreateCommand against
    ''' OpenRecordSelect.
    ''' </summary>
    Public Function ListAsPackingAttributesByDeletedDate(ByVal value As Date) As List(Of PackingAttribute)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsPackingAttributes(filterArgs)
    End Function


    ''' <summary>
    ''' Gives combo rows (ID and Code) for records whose DeletedDate is on or after value.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts through the base RecordCount with the same filter, so it matches the number of rows
    ''' the other ByDeletedDate helpers return for a value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function

#End Region

#End Region

End Class
