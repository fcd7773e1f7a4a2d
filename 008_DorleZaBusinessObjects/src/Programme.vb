' Represents one row of the [dbo].[Programme] table as a business object whose values live in a
' single DataRow, mDataRow, shaped by mDataTableInit and filled by AddNew, OpenRecord,
' OpenRecordByDataRow or the RecordData setter. The nested FieldNames class supplies column names.
' The nested FilterArguments class turns typed property assignments into table, column, type and
' operator entries, which the open, exists, count, list and delete methods hand to the base class
' and Torvovia.Core.Data to build their WHERE clauses. Saving, deleting, DataTable listing,
' data-set fetches and generic operations branch on mSysArgs.ClientType: BrowserServer and PDA
' clients pass the whole call to mSysArgs.DalvaVanProvider, while other clients build SQL here and
' run it under mDbTransaction. A local save validates, runs an INSERT or an UPDATE guarded by
' ConcurTimeStamp, and writes the returned id and timestamp back into the row, so mbIsNew, OldId
' and ConcurTimeStamp must stay in step from one call to the next.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.Text
Imports System.Linq
Imports System.Reflection
Imports System.Data.Common


''' <summary>
''' Every data property below reads and writes mDataRow directly, so a row must exist before any of
''' them is used. AddNew, OpenRecord, OpenRecordByDataRow or the RecordData setter provide one. The
''' DataContract attribute marks the class for data-contract serialization.
''' </summary>
<DataContract()> _
Public Class Programme
    Inherits BaseBusinessClass
    ''' <summary>
    ''' Returns the original database field name for the supplied member info property.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        ' Maps a property's member name to its table column for filter expressions; for example a
        ' member named "ID" maps to the column "ProgrammeId". Only the seven listed members are
        ' mapped.
        Select Case m.Name
            Case "ID"
                Return FieldNames.ProgrammeId
            Case "ProgrammeCode"
                Return FieldNames.ProgrammeCode
            Case "ProgrammeDescription"
                Return FieldNames.ProgrammeDescription
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "ProgrammeGroupId"
                Return FieldNames.ProgrammeGroupId
            ' Any other member, such as ProgrammeGroup or UniqueDescription, has no column of its
            ' own, so a filter built on it fails here with NotSupportedException instead of being
            ' dropped silently.
            Case Else
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    '''   Name of the main Table Column used for displaying records to users. 
    '''   For example in Combo Drop down list control etc..
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProgrammeDescription"

    ''' <summary>
    ''' NewCommon copies this caption into ClassNameAsWords, and that text then appears in messages
    ''' such as the one DeleteRecord returns when no id is given.
    ''' </summary>
    Public Const ClassNameToText As String = "Programme"

    ''' <summary>
    '''   Name of the main Table used to store data.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[Programme]"
    ''' <summary>
    ''' Cached related group object used by the ProgrammeGroup property. It is reused for as long as
    ''' its ID still matches ProgrammeGroupId, and is reopened or reset when the two differ.
    ''' </summary>
    Private _programmeGroup As ProgrammeGroup
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added to the validation errors by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored row has changed since this object read it.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used only by the local branch of ListAsDataTable. The aliases with spaces give display-ready
    ''' column headings, and LIST_SQL_ORDER_BY is appended after any WHERE clause so that rows come
    ''' back sorted by description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProgrammeId, ProgrammeCode As [Programme Code], ProgrammeDescription As [Programme Description] FROM [dbo].[Programme]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProgrammeDescription"

    ''' <summary>
    ''' Id and ProgrammeId both name the "ProgrammeId" column, so FilterArguments.Id,
    ''' PrimaryKeyFieldName and ValueMember all refer to the same key. OpenRecordSelect is what
    ''' GetOpenRecordSelect hands to the base class for opening single records.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ProgrammeId"
        Public Const ProgrammeId As String = "ProgrammeId"
        Public Const ProgrammeCode As String = "ProgrammeCode"
        Public Const ProgrammeDescription As String = "ProgrammeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ProgrammeGroupId As String = "ProgrammeGroupId"
        Public Const OpenRecordSelect As String = "SELECT  ProgrammeId, ProgrammeCode, ProgrammeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProgrammeGroupId FROM [dbo].[Programme]"
        ''' <summary>
        ''' Lists each column once, in the same order as mDataTableInit creates them and as
        ''' OpenRecordSelect selects them. Id is left out because it duplicates ProgrammeId.
        ''' InitDataRow and GetFieldNames both rely on this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.ProgrammeId, _
        FieldNames.ProgrammeCode, _
        FieldNames.ProgrammeDescription, _
        FieldNames.DeletedDate, _
        FieldNames.CreatedDateTime, _
        FieldNames.ConcurTimeStamp, _
        FieldNames.ProgrammeGroupId _
        }
        End Function
    End Class

    ''' <summary>
    ''' Each setter records a filter entry made of table, column, DbType, value and operator, and
    ''' each getter reads back the stored value or a default when none is set. The operator defaults
    ''' to "=", so ".Id(arithOperator:=\"&lt;&gt;\") = 5" records a ProgrammeId &lt;&gt; 5
    ''' criterion.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' Shadows the base Id so that the key filter uses this table's name and an Int32 type. An
        ''' unset Id reads back as 0.
        ''' </summary>
        Public Shadows Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Code and description filters are recorded as DbType.AnsiString, while
        ''' SaveRecordDbCommandCreateAddParameters sends the same columns as DbType.String. An unset
        ''' value reads back as an empty string.
        ''' </summary>
        Public Property ProgrammeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProgrammeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProgrammeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProgrammeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProgrammeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProgrammeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' An unset DeletedDate filter reads back as Date.MinValue. The list and count helpers near
        ''' the end of the class set this property with "&gt;=" to select rows by deletion date.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records both bounds through SetDateRange in a single call, instead of two separate
        ''' operator entries on DeletedDate.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Works the same way as DeletedDateRangeSet, but for the creation timestamp column.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Records the concurrency stamp as a binary filter. IsTimeStampCurrent pairs it with an Id
        ''' filter to ask whether the stored row still carries the stamp this object last read.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Used by the ...ByProgrammeGroupId helpers and by DeleteRecordsByProgrammeGroupId to
        ''' restrict rows to one group.
        ''' </summary>
        Public Property ProgrammeGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProgrammeGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProgrammeGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Every new FilterArguments starts with a default DeletedDate entry added by the base
        ''' class. Many callers below call ClearFilterParameters before setting their own criteria,
        ''' while others, such as DeleteAllRecords and the parameterless list methods, pass the
        ''' object on with this default entry still in place.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

    ''' <summary>
    ''' Lets base-class code that only knows IFilterArguments create filters that carry this table's
    ''' name and column types.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the same text as UniqueDescription, which is the programme description, so list
    ''' controls and debug views show the description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Only one part is appended, so the result equals ProgrammeDescription; a description of
    ''' "Science" yields "Science".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder

            If sb.Length > 0 Then sb.Append(", ")

            sb.Append(ProgrammeDescription)

            Return sb.ToString
        End Get
    End Property
    ''' <summary>
    ''' Find operations match on the code column rather than on the description shown to users.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.ProgrammeCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.ProgrammeId
        End Get
    End Property

    ''' <summary>
    ''' Key and bound value both use ProgrammeId, while DisplayMember uses the description. A combo
    ''' box bound with these members therefore shows descriptions and returns ids.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.ProgrammeId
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
#Region " Single Table Properties Created from 'table' "


#Region " Table Field used as the Primary Key "
    ''' <summary>
    '''   Programme Identifier.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0. New rows also hold 0 through the column default, so 0 is the
            ' "not yet saved" id that OpenRecord, DeleteRecord, Clone and the RecordData setter
            ' test for or assign.
            If IsDBNull(mDataRow("ProgrammeId")) Then
                Return 0
            Else
                Return mDataRow("ProgrammeId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull.Value. Any other value is stored
            ' unchanged, and its type is left to the DataRow's Integer column to accept or reject.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("ProgrammeId") = DBNull.Value
            Else
                mDataRow("ProgrammeId") = Value
            End If
        End Set
    End Property
#End Region 'Primary Key

#Region " Other Properties "


    ''' <summary>
    '''   Programme Code.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ProgrammeCode"), StringLength(10), Required(ErrorMessage:="Code is required"), DisplayName("Code")> _
    Public Property ProgrammeCode() As String
        Get
            ' The column defaults to an empty string, so a fresh row returns "" here, and
            ' ValidateRecord rejects that value.
            Return CType(mDataRow("ProgrammeCode"), String)
        End Get
        Set(ByVal Value As String)
            ' Trimming on assignment means that "  AB1 " is stored as "AB1", so validation,
            ' uniqueness checks and the saved value all see the trimmed text. Trim of Nothing
            ' yields an empty string.
            mDataRow("ProgrammeCode") = Trim(Value)
        End Set
    End Property


    ''' <summary>
    '''   Programme Description.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ProgrammeDescription"), StringLength(250), Required(ErrorMessage:="Description is required"), DisplayName("Description")> _
    Public Property ProgrammeDescription() As String
        Get
            ' DISPLAY_FIELDNAME holds the same column name, "ProgrammeDescription", so display
            ' binding and this property always read the same column.
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal value As String)
            ' Trimmed for the same reason as the code. This matters for
            ' ValidateRecordUsingDatabase, which compares descriptions with "=", so " Maths" and
            ' "Maths" count as the same description once stored.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    '''   Date and time this record was deleted.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayName("Deleted Date"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow("DeletedDate"), Date)
        End Get
        Set(ByVal value As Date)
            ' A Date assigned Nothing equals Date.MinValue, so both Nothing and MinValue are
            ' normalised to EmptyDateValue before the deleted flag is derived.
            If value = Nothing Then
                value = EmptyDateValue
            End If
            ' RecordIsDeleted follows the date. Any date other than EmptyDateValue marks the
            ' record as deleted, and assigning EmptyDateValue or Nothing clears that flag, which
            ' is how ReActivateRecord restores a row.
            Me.RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property


    ''' <summary>
    '''   Date the Programme record was created.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayName("Created Date Time"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so a row that never received a value holds DBNull, which
            ' is returned as Date.MinValue. AddNew fills this column in memory, but
            ' CreateInsertDbCommand does not send it, so the stored value is whatever the database
            ' supplies, and it is seen only after the record is reopened.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CType(mDataRow("CreatedDateTime"), Date)
            End If
        End Get
    End Property


    ''' <summary>
    '''   Concur Time Stamp of this record.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), DisplayName("Concur Time Stamp"), UIHint("HiddenInput")> _
Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A row that has never been saved has no stamp and returns Nothing. SaveRecord fills
            ' the stamp from the command's output parameter after each successful insert or
            ' update.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
    ''' <summary>
    ''' New rows hold -1 through the mDataTableInit default, and the ProgrammeGroup property reads
    ''' -1 as "no group yet". ValidateRecord's own check tests only for 0.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "ProgrammeGroupId"), DisplayName("Group"), Required(ErrorMessage:="Group is required"), UIHint("DDLProgrammeGroups"), RadListFilter(True)>
    Public Property ProgrammeGroupId() As Integer
        Get
            Return CType(mDataRow("ProgrammeGroupId"), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow("ProgrammeGroupId") = value
        End Set
    End Property

#End Region 'Other Properties


#End Region 'Single Table Properties Created from 'table'

#Region " Public Properties "


    ''' <summary>
    '''   'ProgrammeGroup' object for the 'ProgrammeGroup' property.
    ''' </summary>
    Public ReadOnly Property ProgrammeGroup() As ProgrammeGroup
        Get
            ' The cache is created blank on first use so that its ID can be compared below before
            ' any record has been opened.
            If _programmeGroup Is Nothing Then
                _programmeGroup = New ProgrammeGroup(mSysArgs, mDbTransaction)
                _programmeGroup.AddNew() 'No child records exist, create a new object.
            End If
            With _programmeGroup

                ' Reuses the cached group when its ID matches. For example, if group 7 is cached
                ' and ProgrammeGroupId is still 7, no query runs. If ProgrammeGroupId is changed
                ' to 9, group 9 is opened. If it is -1, the cache is reset to a blank new group.
                If Not CInt(.ID) = ProgrammeGroupId Then
                    'This record has not already been read.
                    If ProgrammeGroupId = -1 Then
                        'If the record does not exist, create a new object.
                        .AddNew()
                    Else
                        'current record does not match the parent details, try to open it.
                        Dim result As IMethodResult = .OpenRecord(ProgrammeGroupId)
                        ' On a failed open the cache is dropped so that the next read tries again,
                        ' and the caller gets an ApplicationException instead of a stale or
                        ' mismatched group.
                        If result.Result <> IMethodResult.MethodResultStatus.SuccessWithResult Then
                            'Failed to open appropriate record, destroy the object.
                            _programmeGroup = Nothing
                            ' The With block evaluated _programmeGroup once at its start, so
                            ' .ClassNameAsWords still reads the original object even though the
                            ' field has just been set to Nothing.
                            Throw New System.ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _programmeGroup
        End Get
    End Property

#End Region  'Public Properties

#Region " Core Methods - Add, Open, Exists, Save and Delete etc.. "

    Public Overrides Sub AddNew()
        ' mbIsNew makes the next SaveRecord choose the INSERT path and the AfterCreate action.
        ' OldId 0 records that there is no stored row to update yet.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        ' CreateDataRow supplies the mDataTableInit defaults: id 0, an empty code and description,
        ' EmptyDateValue for DeletedDate, no stamp, and group -1.
        mDataRow = Me.CreateDataRow()
        ' placed in here for opening
        mDataRow("CreatedDateTime") = System.DateTime.Now
        ' CreatedDateTime is set here because its column has no default. DeletedDate is set
        ' explicitly so that the row agrees with RecordIsDeleted, which was set to False above.
        mDataRow("DeletedDate") = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value in the current row but clears the identity, so the next SaveRecord
    ''' inserts a copy. Because the insert path marks the stamp parameter as output only, the copied
    ''' ConcurTimeStamp is not sent.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("ProgrammeId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull counts as "no record" without any query. Otherwise all filters are cleared and only
    ''' the id is matched. A value that cannot convert to Integer throws from CType.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim fea As New FilterArguments
        With fea
            .ClearFilterParameters()
            .Id = CType(value, Integer)
            Return RecordExists(fea)
        End With
    End Function

    ''' <summary>
    '''   Add new row to table and initialise a data row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway Programme sharing this object's mSysArgs and transaction provides a fresh
        ' row with this table's schema. That row and the FieldNames list are then passed to the
        ' base overload along with the caller's row.
        Dim row As DataRow
        row = (New Programme(mSysArgs, mDbTransaction)).mDataTable.NewRow
        Me.InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub

    ''' <summary>
    '''   Return the Programme Id for the supplied Programme Code.
    '''   Returns Nothing if no record is found.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' The result type is Integer, so if the base lookup yields Nothing, the caller receives 0,
        ' the same value used for an unsaved id.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Rejects an unset id without querying the database. CInt(Nothing) is 0, so Nothing also
        ' ends here with FailWithOutErrorMessage, while a non-numeric value throws from CInt.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.FailWithOutErrorMessage, "Unable to open record where Id has not been specified.")

        Dim fea As New FilterArguments
        With fea
            .ClearFilterParameters()
            .Id = CType(value, Integer)
            ' Clearing first removes the constructor's default DeletedDate entry, so the lookup
            ' uses the id alone.
            Return Me.OpenRecordByFilterArguments(fea)
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    '''   Open record for Programme Description column of [dbo].[Programme] Table.
    ''' </summary>
    ''' <param name="programmeDescription">Programme Description to search for.</param>
    ''' <remarks>Use function RecordExists() if you do not want to open this record now.
    ''' </remarks>
    Public Function OpenRecordByProgrammeDescription(ByVal programmeDescription As String) As IMethodResult
        ' Matches the description exactly with "=" after clearing the defaults. Which row opens
        ' when several share the description is decided by OpenRecordByFilterArguments.
        Dim fea As New FilterArguments
        With fea
            .ClearFilterParameters()
            .ProgrammeDescription = programmeDescription
            Return OpenRecordByFilterArguments(fea)
        End With
    End Function

    ''' <summary>
    ''' Uses the same criteria as OpenRecordByProgrammeDescription but only reports whether a match
    ''' exists, leaving the current row untouched.
    ''' </summary>
    Public Function RecordExistsForProgrammeDescription(ByVal programmeDescription As String) As Boolean
        Dim fea As New FilterArguments
        With fea
            .ClearFilterParameters()
            .ProgrammeDescription = programmeDescription
            Return RecordExists(fea)
        End With
    End Function


    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' The action is chosen before saving because mbIsNew is reset after a successful insert. The
    ''' same action then drives both the audit entry and the broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim mrReturn As IMethodResult = New MethodResult
        Dim saveAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            saveAction = IObjectEvents.zalbeRexAction.AfterCreate
        Else
            saveAction = IObjectEvents.zalbeRexAction.AfterModify
        End If
        ' BrowserServer and PDA clients hand the whole save to the provider. No local validation,
        ' concurrency check or row update happens on that path; the provider's error text and a
        ' success or dependent-process failure status are all that come back.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BrowserServer, ISystemArguments.ClientTypeIndex.PDA
                Dim mrResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mrResult.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(saveAction, Me.ID)
                    mrResult.Result = IMethodResult.MethodResultStatus.SuccessWithResult
                Else
                    mrResult.Result = IMethodResult.MethodResultStatus.FailedDueToFailureOfADependentProcess
                End If
                Return mrResult


            Case Else
                ' Reset at the start so that the flag reports only a concurrency failure from this
                ' call, which the zero-rows branch below sets.
                ReOpenRequired = False

                ' Field checks and database checks add to one list, so a caller sees every problem
                ' at once. For example, an empty code together with a duplicate description
                ' produces two entries, and no command runs.
                Dim errs As List(Of IValidateRecordResult) = Me.ValidateRecord
                Me.ValidateRecordUsingDatabase(errs)
                If errs.Count > 0 Then
                    Return New MethodResult(errs)
                End If

                ' An unchanged row returns success without running any command, so the id, stamp,
                ' audit and broadcast all stay untouched.
                If Me.HasChanges = False Then Return New MethodResult(IMethodResult.MethodResultStatus.SuccessWithResult)
                Try
                    Dim dCmd As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' For an update whose WHERE clause finds no row with the old id and stamp, the
                    ' UPDATE affects 0 rows. That is reported as ConcurrencyError, with
                    ' ReOpenRequired set so the caller knows to reload before retrying.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dCmd) = 0 Then
                        'Concurrency Error - zero rows affected by update/delete.
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If
                    If mbIsNew Then
                        ' Only inserts read back the generated key. The INSERT batch sets
                        ' @ReturnId from SCOPE_IDENTITY, and CInt converts the returned parameter
                        ' value.
                        mDataRow("ProgrammeId") = CInt(mDb.GetParameterValue(dCmd, "ReturnId"))
                    End If
                    ' The guard tests the column-name constant, which is non-empty here, so the
                    ' stamp read back by the batch's SELECT is always stored. The next UPDATE and
                    ' IsTimeStampCurrent then compare against the new stamp.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dCmd, "ConcurTimeStamp")
                    End If

                    ' The audit runs while the row still carries its pending changes, before
                    ' AcceptChanges marks the current values as original.
                    SaveRecordAudit(saveAction)

                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Me.Broadcast(saveAction, Me.ID)
                    ' OldId becomes the saved id, so the next UPDATE's @WhereId and the next
                    ' IsTimeStampCurrent target this row. Clearing mbIsNew switches later saves to
                    ' the UPDATE path.
                    OldId = Me.ID
                    mbIsNew = False
                    mrReturn.Result = IMethodResult.MethodResultStatus.SuccessWithResult
                Catch ex As System.Exception
                    ' Any exception from building or running the command lands here. The steps
                    ' after it do not run, so mbIsNew, OldId and the pending row changes keep
                    ' their pre-save state, and a retry takes the same path.
                    mrReturn = New MethodResult("Error Saving Programme", ex)
                End Try

                Return (mrReturn)
        End Select
    End Function
    ''' <summary>
    ''' Saves a list of IDataObjects that are currently 'checked'.
    ''' When unchecked values are passed in, appropriate records are deleted from the database.
    ''' </summary>
    ''' <param name="datObject">This generout object representing ChildObject to be used to save the checked list data.
    ''' This object is cast internally to the type to be used to instances of  
    ''' </param>
    ''' <param name="parentObjectTypeName">This generic object represents the ParentObject of ChildObject</param>
    ''' <param name="parentId">This generic object represents the ParentObjects Id</param>
    ''' <param name="checkedValues">Integer array representing a list of the checked record values. 
    ''' This integer list is to be the list of foreign key values which correspond to the 
    ''' specified parent objects id when saved. The children objects will have field set to 
    ''' reference the parents Id.
    ''' </param>
    ''' <param name="unCheckedValues">Integer array representing a list of record values that HAD been 
    ''' checked, but now should be unchecked. These values which should correspond to the 
    ''' children objects who's foreign key is supposed to be set to the parentId 
    ''' </param>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
        ' BrowserServer and PDA clients delegate the whole operation to the provider. Other
        ' clients work through the two arrays below using this same instance, so its current row
        ' is replaced as records are added.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.BrowserServer, ISystemArguments.ClientTypeIndex.PDA
                Dim mrResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mrResult.ErrorMessage) Then
                    mrResult.Result = IMethodResult.MethodResultStatus.SuccessWithResult
                Else
                    mrResult.Result = IMethodResult.MethodResultStatus.FailedDueToFailureOfADependentProcess
                End If
                Return mrResult

            Case Else
                Dim paramID As Integer = CType(parentId, Integer)
                Dim fea As New FilterArguments

                With fea
                    ' Each pass that finds no existing record calls AddNew and saves without
                    ' broadcasting. The first failed save is returned at once, and records saved
                    ' earlier in the loop are left in place, because this method starts no
                    ' rollback.
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CType(checkedValues(i), Integer)
                        .ClearFilterParameters()
                        If Not RecordExists(fea) Then
                            Me.AddNew()
                            Dim saveResult As IMethodResult = Me.SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.SuccessWithResult Then
                                Return saveResult
                            End If
                        End If
                    Next

                    ' Each unchecked id that exists is deleted by id after the filters are
                    ' cleared. The first failed delete is returned at once, and earlier deletes
                    ' are left as they are.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        .Id = unCheckedId
                        If RecordExists(fea) Then
                            ' EnforceDelete is left True after this method returns. Later
                            ' DeleteRecord calls on the same instance therefore skip the "already
                            ' deleted" early return, and GetDeleteFilterArguments clears its
                            ' defaults.
                            EnforceDelete = True
                            ' Deletes without broadcasting and with warnings ignored, so a warning
                            ' from the delete checks does not stop the loop.
                            Dim deleteResult As IMethodResult = Me.DeleteRecordsByFilterArguments(fea, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.SuccessWithResult Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.SuccessWithResult)
        End Select

    End Function
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Chooses the statement by mbIsNew but adds parameters by bIsInsert. SaveRecord passes mbIsNew
    ''' as bIsInsert, so the statement and the stamp parameter's direction agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function


    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim myDbCommand As DbCommand
        ' Auto Generated Table Field Insert
        Dim sqlString As New StringBuilder()
        ' ProgrammeId, CreatedDateTime and ConcurTimeStamp are not sent. The key and stamp are
        ' read back afterwards by the batch's SELECT.
        sqlString.Append("INSERT INTO " + TABLE_NAME + "(")
        sqlString.Append("ProgrammeCode")
        sqlString.Append(", ProgrammeDescription")
        sqlString.Append(", DeletedDate")
        sqlString.Append(", ProgrammeGroupId")
        sqlString.Append(") VALUES(")
        sqlString.Append(" @ProgrammeCode")
        sqlString.Append(", @ProgrammeDescription")
        sqlString.Append(", @DeletedDate")
        sqlString.Append(", @ProgrammeGroupId")
        ' SCOPE_IDENTITY returns the identity created by this batch's INSERT. The SELECT copies it
        ' and the stored row's stamp into the @ReturnId and @ConcurTimeStamp output parameters,
        ' which SaveRecord then reads.
        sqlString.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Programme] WHERE ProgrammeId= SCOPE_IDENTITY()")
        myDbCommand = myDb.GetSqlStringCommand(sqlString.ToString())
        Return myDbCommand
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim myDbCommand As DbCommand
        Dim sqlString As New StringBuilder()
        ' Auto Generated Table Field Update
        sqlString.Append("UPDATE " + TABLE_NAME + " SET ")
        ' The SET clause comes from the base class. The @ProgrammeCode, @ProgrammeDescription,
        ' @DeletedDate and @ProgrammeGroupId values are added later by
        ' SaveRecordDbCommandCreateAddParameters.
        sqlString.Append(Me.SaveRecordUpdateSQLGet())
        ' This is the optimistic concurrency check. If two users open the row with stamp T1 and
        ' the first save changes it to T2, the second UPDATE still sends T1, matches no row,
        ' affects 0 rows, and SaveRecord reports ConcurrencyError.
        sqlString.Append(" WHERE ProgrammeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' After the update, the SELECT reads back the same id and the new stamp into the output
        ' parameters, so the same post-save code serves both insert and update.
        sqlString.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Programme] WHERE ProgrammeId=@WhereId")


        myDbCommand = myDb.GetSqlStringCommand(sqlString.ToString())
        ' The row is located by OldId, the id it was loaded or last saved with, rather than by the
        ' current ID property.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' These four values are sent on both insert and update. Here the code and description go
        ' as DbType.String, and the getters above supply the already-trimmed text.
        myDb.AddInParameter(myDbCommand, FieldNames.ProgrammeCode, DbType.String, ProgrammeCode)
        myDb.AddInParameter(myDbCommand, FieldNames.ProgrammeDescription, DbType.String, ProgrammeDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.ProgrammeGroupId, DbType.Int32, ProgrammeGroupId)

        ' Concurrency check
        Dim timeStampParam As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        ' On insert the stamp is output only, since the new row has none yet. On update the same
        ' parameter feeds the WHERE clause and then receives the new stamp.
        If bIsInsert Then
            timeStampParam.Direction = ParameterDirection.Output
        Else
            timeStampParam.Direction = ParameterDirection.InputOutput
            timeStampParam.Value = ConcurTimeStamp
        End If
        ' Filled by both batches, from SCOPE_IDENTITY on insert and from @WhereId on update,
        ' though SaveRecord reads it only after inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region " Programmeilisation Methods "

    ''' <summary>
    ''' Presence checks only, with one entry per failing field. For example, code "", description
    ''' "Art" and group 0 produce two entries. An empty list means the fields passed.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim result As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.ProgrammeCode) Then
            result.Add(New ValidateRecordResult(FieldNames.ProgrammeCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.ProgrammeDescription) Then
            result.Add(New ValidateRecordResult(FieldNames.ProgrammeDescription, "Description must be specified."))
        End If
        ' This check tests only for 0. The -1 default from mDataTableInit is handled by the
        ' ProgrammeGroup property, not here.
        If Me.ProgrammeGroupId = 0 Then
            result.Add(New ValidateRecordResult(FieldNames.ProgrammeGroupId, "Group must be specified."))
        End If
        Return result
    End Function
    ''' <summary>
    ''' Carries out any validation requiring database processing.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Counts other rows with the same description after clearing the defaults. The "<>" on Id
        ' excludes this row itself; when editing row 5 named "Maths", a row 9 also named "Maths"
        ' gives a count of 1 and an error. A new row has ID 0, so every row with the description
        ' counts.
        Dim fea As New FilterArguments

        With fea
            .ClearFilterParameters()
            .ProgrammeDescription = Me.ProgrammeDescription
            .Id(arithOperator:="<>") = Me.ID
            If Me.RecordCount(fea) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.ProgrammeDescription, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With
        ' The stamp check joins the same error list, so a stale record is rejected as a validation
        ' error before any UPDATE is attempted.
        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Looks up the stored row by OldId together with the stamp this object holds, and leaves the
    ''' comparison to the base overload. The length guard returns True only when the stamp column
    ''' name is empty, which it is not here.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim fea As New FilterArguments
        With fea
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = ConcurTimeStamp
            Return Me.IsTimeStampCurrent(fea)
        End With
    End Function


    ''' <summary>
    ''' value is an Object, so Equals compares it as a boxed value. An Integer 0 is rejected here,
    ''' while a zero of another numeric type, such as Long, does not equal the boxed Integer 0 and
    ''' passes on.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim mr As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FailWithOutErrorMessage, "Unable to delete " + ClassNameAsWords + " & record where ProgrammeId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BrowserServer, ISystemArguments.ClientTypeIndex.PDA
                Dim mrResult As New MethodResult
                ' On the provider path the EnforceDelete flag is passed along, and the broadcast
                ' happens only after the provider reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mrResult.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.AfterDelete, value)
                    mrResult.Result = IMethodResult.MethodResultStatus.SuccessWithResult
                Else
                    mrResult.Result = IMethodResult.MethodResultStatus.FailedDueToFailureOfADependentProcess
                End If
                Return mrResult


            Case Else

                Try
                    mr = Me.OpenRecord(value)

                    ' A record whose DeletedDate is earlier than the server date counts as already
                    ' deleted and returns success with nothing changed, unless EnforceDelete is
                    ' set. For example, a record deleted yesterday returns success at once.
                    If mr.Result = IMethodResult.MethodResultStatus.SuccessWithResult AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.SuccessWithResult)
                    End If

                    If mr.Result <> IMethodResult.MethodResultStatus.SuccessWithResult Then
                        Return mr
                    End If

                    ' Runs in order: the checks with warnings ignored, then DeleteChildren, then
                    ' the delete command itself. Each step returns its own failure result and
                    ' stops what follows.
                    mr = Me.DeleteRecordOK(value, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.SuccessWithResult Then
                        Return mr
                    End If
                    mr = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mr.Result <> IMethodResult.MethodResultStatus.SuccessWithResult Then
                        Return mr
                    End If

                    Dim filterArgs As New FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                        ' The base class builds the delete statement from an id-only filter. The
                        ' affected-row count is not checked, so a missing row is not reported as a
                        ' failure here.
                        Using dCmd As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dCmd)
                        End Using

                        ' The flag and the audit are updated only after the command has run
                        ' without an exception, and the broadcast uses the id that was passed in.
                        Me.RecordIsDeleted = True

                        Me.DeleteRecordAudit()

                        If broadCastEvents Then
                            Me.Broadcast(IObjectEvents.zalbeRexAction.AfterDelete, value)
                        End If
                        Return New MethodResult(IMethodResult.MethodResultStatus.SuccessWithResult)

                    End With

                Catch ex As System.Exception
                    ' SQL Server error 547 is a constraint conflict, so the reply uses
                    ' CoreApplication's wording for foreign-key conflicts instead of the raw
                    ' message. Every other exception is prefixed with "Error Deleting 'Programme'
                    ' Record: ".
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        ' SQL Server Error - DELETE statement conflicted with REFERENCE constraint.
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Programme' Record: " + ex.Message, ex)
                    End If
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Starts as FailWithOutErrorMessage with empty messages. On the provider path the provider
    ''' fills the error and warning text. On the local path nothing fills them, so that path returns
    ''' success whether or not warnings are ignored.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.FailWithOutErrorMessage)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BrowserServer, ISystemArguments.ClientTypeIndex.PDA
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.SuccessWithResult
                Else
                    mr.Result = IMethodResult.MethodResultStatus.FailWithOutErrorMessage
                End If
                Return mr
            Case Else
                Dim szCaption As String = Me.ClassNameAsWords

                If Len(mr.ErrorMessage) > 0 Then Return mr
                ' if no warning message and we are ignoring warnings then just delete the record
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.SuccessWithResult)
                If Len(mr.WarningMessage) > 0 Then Return mr
                mr.Result = IMethodResult.MethodResultStatus.SuccessWithResult
                Return ((mr))
        End Select
    End Function
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base class works on a fresh Programme built from mSysArgs alone, without this
        ' object's mDbTransaction.
        Return MyBase.DeleteRecordsByIds(New Programme(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The FilterArguments is not cleared, so the delete runs with the constructor's default
        ' DeletedDate entry, no broadcast, and warnings not ignored.
        Dim filterArgs As New FilterArguments()
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    '''   Deletes child records that together with this record would make up a cohesive whole.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

    ' Returns success without touching any other table, so DeleteRecord goes straight from
    ' DeleteChildren to the delete command.
    Try
            Return New MethodResult((IMethodResult.MethodResultStatus.SuccessWithResult))

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Programme", ex)
        End Try

    End Function


    ''' <summary>
    ''' With EnforceDelete set, the default DeletedDate entry is cleared so the delete filter is not
    ''' limited by it. Otherwise the default entry stays and callers add their criteria on top of
    ''' it.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments()

        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs

    End Function
    Public Function DeleteRecordsByProgrammeGroupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            ' The group criterion is added on top of whatever GetDeleteFilterArguments left in
            ' place.
            .ProgrammeGroupId = value
        End With
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Works on a separate Programme sharing this transaction, so this object's own row is
    ''' untouched. Any failed open or save throws InvalidOperationException carrying the result's
    ''' message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'There is no DeletedDate so this functionality is not supported.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim objectToReactivate As New Programme(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult
        mr = objectToReactivate.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.SuccessWithResult Then
            Throw New InvalidOperationException(mr.ErrorMessage)
        End If
        ' The child cut-off date is taken before DeletedDate is cleared; a record deleted at 10:30
        ' passes 10:29 to ReActivateChildRecords.
        Dim dateToUseInReactivateChildren As Date = objectToReactivate.DeletedDate.AddMinutes(-1)
        ' Assigning EmptyDateValue also clears RecordIsDeleted through the DeletedDate setter, and
        ' the save that follows writes the cleared date.
        objectToReactivate.DeletedDate = EmptyDateValue
        mr = objectToReactivate.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.SuccessWithResult Then
            Throw New InvalidOperationException(mr.ErrorMessage)
        End If
        Me.ReActivateChildRecords(value, dateToUseInReactivateChildren)

    End Sub
    ''' <summary>
    '''   Reactivate any child records that together with this record make up a cohesive whole.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region '| Programmeilisation Methods |

#Region " ListAs Methods - ListAs.... (Returns DataTable or IQueryable Collection) "

    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of Programme)
        Return Me.ListAsProgrammes(filterArgs)
    End Function

    ''' <summary>
    ''' Passes a new FilterArguments, so the constructor's default DeletedDate entry applies.
    ''' </summary>
    Public Function Programmes() As IQueryable(Of Programme)
        Return Me.Programmes(New FilterArguments)

    End Function

    ''' <summary>
    ''' Each result row becomes its own Programme opened from that DataRow, so the objects share
    ''' mSysArgs and mDbTransaction but not their rows. AsQueryable over the in-memory array means
    ''' any further LINQ runs in memory rather than in SQL.
    ''' </summary>
    Private Function Programmes(ByVal filterArgs As IFilterArguments) As IQueryable(Of Programme)
        Dim list As New List(Of Programme)

        Dim sqlSelect As String = _
            "SELECT  ProgrammeId, ProgrammeCode, ProgrammeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProgrammeGroupId FROM [dbo].[Programme]"
        Dim sqlWhere As String = String.Empty
        Dim dTable As DataTable
        Using dCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            dTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dCmd)
        End Using

        Dim obj As Programme
        For Each dRow As DataRow In dTable.Rows
            obj = New Programme(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dRow)
            list.Add(obj)
        Next

        Return list.ToArray.AsQueryable
    End Function
    ''' <summary>
    '''   Returns  ID, Code, Description DataTable
    ''' </summary>
    ''' <returns>Programme DataTable [ ID, Code, Description ]</returns>
    Public Overrides Function ListAsDataTable() As DataTable
        ' Lists with a new FilterArguments, so the default DeletedDate entry applies.
        Dim filterArgs As New FilterArguments()
        Return Me.ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    '''   Returns  ID, Code, Description DataTable
    ''' </summary>
    ''' <param name="filterArgs">Filter parameter object with filtering set.</param>
    ''' <returns>Programme DataTable [ ID, Code, Description ]</returns>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BrowserServer, ISystemArguments.ClientTypeIndex.PDA
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim dtbData As DataTable
                Dim sSqlSelect As String
                Dim sOrderBy As String
                Dim sJoins As String
                ' Only an empty OptionalStringArgument is handled, and any other value throws
                ' NotImplementedException. Empty uses LIST_SQL sorted by description, with no
                ' joins.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSqlSelect = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sJoins = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE clause is built from the filter entries before the command is created,
                ' and the command receives the select, where, order by and joins as separate
                ' parts.
                Dim sSqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSqlSelect, sSqlWhere, sOrderBy, sJoins)
                    dtbData = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
                Return dtbData
        End Select
    End Function

    ''' <summary>
    '''   Return the DataTable used in the data binding of a combo control.
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Overrides Function FetchListForComboControl() As DataTable
        ' Uses a new FilterArguments, so the default DeletedDate entry applies.
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sOrderBy As String
        Dim sSqlSelect As String
        Dim sJoins As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sJoins = ""
                sOrderBy = ""

                sSqlSelect = "SELECT  [dbo].[Programme].ProgrammeId As [ID], " & _
                "[dbo].[Programme].ProgrammeCode AS [Code], " & _
                "[dbo].[Programme].ProgrammeDescription AS [Description] " & _
                "FROM [dbo].[Programme]"

                ' This replaces the empty sOrderBy set above. Combo rows come back as ID, Code and
                ' Description, sorted by code and then by description.
                sOrderBy = " ORDER BY [dbo].[Programme].ProgrammeCode ASC, [dbo].[Programme].ProgrammeDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sSqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchListForComboControl(filterArgs, sSqlSelect, sSqlWhere, sOrderBy, sJoins)
    End Function


    ''' <summary>
    ''' Checks description uniqueness inside an in-memory DataTable rather than the database. The
    ''' column names pass through GetMappedFieldNames before the comparison.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFieldNames As String() = New String() {FieldNames.ProgrammeDescription}
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function


    ''' <summary>
    '''   Return the ID, Code, Description, Concurrency Time Stamp.
    ''' </summary>
    ''' <returns>DataTable containing ID, Code, Description, TimeStamp of each record.</returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        ' An empty ORDER BY leaves row order to the database.
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A missing filter becomes a new FilterArguments, so the default DeletedDate entry
        ' applies.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim sSqlWhere As String
        Dim sSqlSelect As String
        Dim sJoins As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOIN keeps only programmes whose ProgrammeGroupId matches a
                ' ProgrammeGroup row. A row still holding -1, or pointing at a missing group, does
                ' not appear in this list.
                sSqlSelect = "SELECT [dbo].[Programme].ProgrammeId AS [ID], " & _
                "[dbo].[Programme].ProgrammeCode AS [Code], " & _
                "[dbo].[Programme].ProgrammeDescription AS [Description], " & _
                "[dbo].[Programme].DeletedDate AS [Deleted Date], " & _
                "[dbo].[Programme].ConcurTimeStamp AS [Concur Time Stamp], " & _
                "dbo.ProgrammeGroup.ProgrammeGroupId, dbo.ProgrammeGroup.ProgrammeGroupDescription AS [Group]" & _
                " FROM [dbo].[Programme] " & _
                " INNER JOIN dbo.ProgrammeGroup ON [dbo].[Programme].[ProgrammeGroupId] = dbo.ProgrammeGroup.[ProgrammeGroupId]"
                sJoins = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sSqlWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return MyBase.FetchList(filterArgs, sSqlSelect, sSqlWhere, orderBySql, sJoins)
    End Function
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BrowserServer, ISystemArguments.ClientTypeIndex.PDA
                ' Only the provider path returns a data set. For any other client, every fetchName
                ' reaches the NotImplementedException below.
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " + fetchName + " is not supported for " + Me.GetType.Name)
        End Select
    End Function


    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BrowserServer, ISystemArguments.ClientTypeIndex.PDA
                ' Locally every method name is unsupported, so errmsg names the method and type
                ' and False is returned.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " + methodName + " is not supported for " + Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BrowserServer, ISystemArguments.ClientTypeIndex.PDA
                ' As with the string overload, only the provider path can succeed, and every other
                ' client gets False with errmsg set.
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " + fetchName + " is not supported for " + Me.GetType.Name
                Return False
        End Select
    End Function

    Public Function ListAsProgrammes() As List(Of Programme)
        ' Passes Nothing rather than a FilterArguments, so no DeletedDate default entry is
        ' involved in this call.
        Return Me.ListAsProgrammes(Nothing)
    End Function

    ''' <summary>
    ''' Builds the same objects as the private Programmes, but returns the List itself, so callers
    ''' can add to or remove from it.
    ''' </summary>
    Private Function ListAsProgrammes(ByVal filterArgs As IFilterArguments) As List(Of Programme)
        Dim list As New List(Of Programme)

        Dim sqlSelect As String = _
            "SELECT  ProgrammeId, ProgrammeCode, ProgrammeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, ProgrammeGroupId FROM [dbo].[Programme]"
        Dim sqlWhere As String = String.Empty
        Dim dTable As DataTable
        Using dCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            dTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dCmd)
        End Using

        Dim obj As Programme
        For Each dRow As DataRow In dTable.Rows
            obj = New Programme(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dRow)
            list.Add(obj)
        Next

        Return list
    End Function

    ''' <summary>
    '''   Returns a list of Programme objects populated with the supplied properties.
    ''' </summary>
    Public Function ListAsProgrammesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of Programme)

        ' The columns of each row depend on propertyList as handled by FetchListWithProperties, so
        ' the objects built here may have only those fields loaded from the database.
        Dim list As New List(Of Programme)
        Dim dTable As DataTable = FetchListWithProperties(filterArgs, propertyList)

        Dim obj As Programme
        For Each dRow As DataRow In dTable.Rows
            obj = New Programme(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dRow)
            list.Add(obj)
        Next

        Return list
    End Function

    ''' <summary>
    ''' With "&gt;=", these DeletedDate helpers return rows whose DeletedDate is on or after the
    ''' given value. For example, 1 March selects rows deleted on or after 1 March.
    ''' </summary>
    Public Function ProgrammesByDeletedDate(ByVal value As Date) As IQueryable(Of Programme)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.Programmes(filterArgs)

    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsProgrammesByDeletedDate(ByVal value As Date) As List(Of Programme)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsProgrammes(filterArgs)

    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' The group helpers combine two criteria: the group id with "=" and DeletedDate with "&gt;=".
    ''' A row must meet both to be returned or counted.
    ''' </summary>
    Public Function ProgrammesByProgrammeGroupId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of Programme)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProgrammeGroupId = value
        Return Me.Programmes(filterArgs)
    End Function
    Public Function ListAsDataTableByProgrammeGroupId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProgrammeGroupId = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsProgrammesByProgrammeGroupId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of Programme)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProgrammeGroupId = value
        Return Me.ListAsProgrammes(filterArgs)
    End Function
    Public Function FetchListForComboControlByProgrammeGroupId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProgrammeGroupId = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Counts with the same DeletedDate "&gt;=" criterion as the list helpers, without loading any
    ''' rows.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function
    Public Function RecordCountByProgrammeGroupId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProgrammeGroupId = value
        Return Me.RecordCount(filterArgs)
    End Function

#End Region 'ListAs Methods

#Region " Constructors "
    ''' <summary>
    ''' The overload taking both sysArgs and a DbTransaction is the one ProgrammeGroup, InitDataRow,
    ''' ReActivateRecord and the list methods use, so helper objects share the caller's settings and
    ''' transaction.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
#End Region

#Region " Additional Properties and Methods "

    ''' <summary>
    ''' Runs after the base setup. It sets the caption used in messages and switches on deleted-date
    ''' handling for this type.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Gives the base class the full column list, in the same order as FieldNames.ToArray, for
    ''' opening single records.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' Creates a row first when none exists, so a dictionary can be loaded into an object
            ' that never called AddNew or OpenRecord.
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            ' State is derived from the loaded values. For example, a dictionary with ProgrammeId
            ' 12 gives OldId 12 and mbIsNew False, so the next SaveRecord updates row 12, while
            ' ProgrammeId 0 makes the next save an insert.
            Me.OldId = Me.ID
            Me.mbIsNew = (CType(mDataRow("ProgrammeId"), Integer) = 0)
            Me.RecordIsDeleted = (Me.DeletedDate <> EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory columns in FieldNames.ToArray order. The defaults are what new rows
    ''' start with: id 0, empty strings, EmptyDateValue, no stamp and group -1.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable()
        With mDataTable
            Dim mdatcolTemp As New DataColumn(FieldNames.ProgrammeId, GetType(Integer))
            mdatcolTemp.DefaultValue = 0
            .Columns.Add(mdatcolTemp)

            mdatcolTemp = New DataColumn(FieldNames.ProgrammeCode, GetType(String))
            mdatcolTemp.DefaultValue = ""
            .Columns.Add(mdatcolTemp)

            mdatcolTemp = New DataColumn(FieldNames.ProgrammeDescription, GetType(String))
            mdatcolTemp.DefaultValue = ""
            .Columns.Add(mdatcolTemp)

            mdatcolTemp = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            mdatcolTemp.DefaultValue = EmptyDateValue
            .Columns.Add(mdatcolTemp)

            ' No default is set, so CreatedDateTime is DBNull until AddNew or loaded data sets it,
            ' which is the case the CreatedDateTime getter handles.
            mdatcolTemp = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(mdatcolTemp)

            mdatcolTemp = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            mdatcolTemp.DefaultValue = Nothing
            .Columns.Add(mdatcolTemp)

            mdatcolTemp = New DataColumn(FieldNames.ProgrammeGroupId, GetType(Integer))
            ' -1 is the sentinel that the ProgrammeGroup property reads as "no group" and answers
            ' with a blank new group instead of a database lookup.
            mdatcolTemp.DefaultValue = -1
            .Columns.Add(mdatcolTemp)

        End With
    End Sub

#End Region

End Class
