' Maps one row of [dbo].[FacilityCostsTemplate], a link between a facility id and an operational
' cost template id, onto a business object whose values live in the single DataRow mDataRow
' inherited from BaseBusinessClass. Opens, saves, deletes and lists either hand the work to
' mSysArgs.DalvaVanProvider when the client type is Server or ClientServer, or build parameterized
' SQL here and run it through base-class helpers on the shared mDb and mDbTransaction. Saves use
' ConcurTimeStamp for optimistic concurrency: updates match on both id and timestamp, and the new
' timestamp is read back into the row. OldId, mbIsNew and RecordIsDeleted carry state between
' calls, and the nested FilterArguments class builds the WHERE conditions every query method uses.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Field PrimaryKey=FacilityCostsTemplate.FacilityCostsTemplateId.AutoIncrement=True
''' Field Name=FacilityId.FieldName=FacilityId.ForeignKey=Facility.Caption=Facility.ListFilter=True.Accessibility=Public.Editable=True.Required=True
''' Field Name=OperationalCostTemplateId.FieldName=OperationalCostTemplateId.ForeignKey=OperationalCostTemplate.Caption=Operational Cost Template.ListFilter=True.Accessibility=Public.Editable=True.Required=True
''' Field Name=DeletedDate.FieldName=DeletedDate.IsDeletedDateField=True
''' Field Name=CreatedDateTime.FieldName=CreatedDateTime
''' Field Name=ConcurTimeStamp.FieldName=ConcurTimeStamp.UIHintControlType=HiddenInput
''' </summary>
<DataContract()> _
Public Class FacilityCostsTemplate
    Inherits BaseBusinessClass

#Region " Class Constants "
    ''' <summary>
    ''' FacilityId serves as the column name, the SQL parameter name, the filter key and the display
    ''' member all at once, so renaming this constant changes every one of those together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FacilityId"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which the Facility lookups and the delete
    ''' messages use in their text.
    ''' </summary>
    Public Const ClassNameToText As String = "Facility Costs Template"
    ''' <summary>
    ''' The bracketed, schema-qualified name is the table key for every filter set in
    ''' FilterArguments, so getters and setters must pass the same string to find each other's
    ''' values.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[FacilityCostsTemplate]"
#End Region

#Region " Member Variables "
   ''' <summary>
   ''' Cache for the Facility property: created on first use, reopened whenever FacilityId changes,
   ''' and cleared to Nothing when an open fails.
   ''' </summary>
   Private _facility As Facility
   Private _operationalCostTemplate As OperationalCostTemplate
   Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase, keyed to the ConcurTimeStamp field, when
    ''' IsTimeStampCurrent finds the stored timestamp no longer matches this row's.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region " Field Names "
    ''' <summary>
    ''' Column-name constants shared by the SQL builders, filters and validation results; Id and
    ''' FacilityCostsTemplateId both name the primary key column.
    ''' </summary>
    Public Class FieldNames
        ' ReSharper disable InconsistentNaming
        Public Const Id As String = "FacilityCostsTemplateId"
        Public Const FacilityCostsTemplateId As String = "FacilityCostsTemplateId"
        Public Const FacilityId As String = "FacilityId"
        Public Const OperationalCostTemplateId As String = "OperationalCostTemplateId"
        Public Const [DeletedDate] As String = "DeletedDate"
        Public Const [CreatedDateTime] As String = "CreatedDateTime"
        Public Const [ConcurTimeStamp] As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Selects all six columns with no WHERE clause; FacilityCostsTemplates and
        ''' ListAsFacilityCostsTemplates hand it to CreateCommand with their filters, and
        ''' GetOpenRecordSelect exposes it to the base class.
        ''' </summary>
        Public Const OpenRecordSelect As String = _
                    "SELECT  FacilityCostsTemplateId, FacilityId, OperationalCostTemplateId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FacilityCostsTemplate]"
        ' ReSharper restore InconsistentNaming

        Public Shared Function ToArray() As String()
            ' Lists the columns in the same order as OpenRecordSelect; InitDataRow and
            ' GetFieldNames both rely on this array to know which columns to copy or report.
            Return {FieldNames.FacilityCostsTemplateId, FieldNames.FacilityId, FieldNames.OperationalCostTemplateId, _
                    FieldNames.[DeletedDate], FieldNames.[CreatedDateTime], FieldNames.[ConcurTimeStamp]}
        End Function
    End Class
#End Region

#Region " ListSQL Constants "
    ''' <summary>
    ''' Used by ListAsDataTable only when OptionalStringArgument is empty; the raw FacilityId value
    ''' appears under the caption [Facility], and rows are sorted by that id through
    ''' LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = _
     "SELECT FacilityCostsTemplateId, FacilityId As [Facility], OperationalCostTemplateId FROM [dbo].[FacilityCostsTemplate]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FacilityId"
#End Region

#Region " FilterArguments "
    'Create a new FilterArguments class for this class.

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The optional argument picks the comparison used when the filter is set, e.g. .Id("=") =
        ''' 5 adds FacilityCostsTemplateId = 5; the getter ignores it and returns the stored value,
        ''' or 0 when no id filter exists.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.FacilityCostsTemplateId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.FacilityCostsTemplateId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        '''Optional arithOperator As String = "="  
        Public Property [FacilityId](Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Uses DISPLAY_FIELDNAME as the column key, which holds the same text as
                ' FieldNames.FacilityId, so filters set here and through the field-name constant
                ' address the same column.
                Return GetFilterValue(Of Int32)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        '''Optional arithOperator As String = "="  
        Public Property [OperationalCostTemplateId](Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Returns 0 when no template filter has been set, matching the Int32 default used
                ' by the other id filters.
                Return GetFilterValue(Of Int32)(TABLE_NAME, FieldNames.OperationalCostTemplateId, 0)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, FieldNames.OperationalCostTemplateId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        '''Optional arithOperator As String = "="  
        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' DateTime.MinValue is what the getter returns when no DeletedDate filter has been
                ' set with this key.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a DeletedDate range in one call through the base SetDateRange, instead
        ''' of two separate comparisons.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        '''Optional arithOperator As String = "="  
        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range helper as DeletedDateRangeSet, applied to the CreatedDateTime column.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        '''Optional arithOperator As String = "="  
        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' IsTimeStampCurrent sets this alongside Id so the base check compares the binary
                ' timestamp of one specific row.
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance starts with the base class's default DeletedDate parameter;
        ''' OpenRecord, RecordExists and IsTimeStampCurrent call ClearFilterParameters before adding
        ''' their own conditions, while the list and count helpers keep it and add a DeletedDate
        ''' &gt;= condition on top.
        ''' </summary>
        Public Sub New()
            ' ReSharper disable InconsistentNaming
            AddDefaultDeletedDateParameter(FacilityCostsTemplate.TABLE_NAME, FieldNames.DeletedDate)
            ' ReSharper restore InconsistentNaming
        End Sub

    End Class

    ''' <summary>
    ''' Lets base-class code create filters of this nested type, so they arrive with the default
    ''' deleted-date parameter already registered.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

#End Region

#Region " GetPropertysFieldName "

    ''' <summary>
    ''' Returns the Database Fieldname for a Property Name 
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Translates a property name into its database column for filter expressions; "ID" maps to
        ' the primary key, the scalar columns map to themselves, and anything else, including the
        ' Facility and OperationalCostTemplate navigation properties, throws
        ' NotSupportedException.
        Select Case m.Name
            Case "ID"
                Return FieldNames.FacilityCostsTemplateId
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "OperationalCostTemplateId"
                Return "OperationalCostTemplateId"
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

#End Region

#Region " Overridden Properties "

    ''' <summary>
    ''' Returning False turns off the base class's generic UI for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Combo boxes that call ToString therefore show the facility id number, not a description.
    ''' </summary>
    Public Overrides Function ToString() As String
        'ToString is used for the display value in combo box controls.
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The builder is new and empty, so the result is just the FacilityId text: a row with
    ''' FacilityId 12 gives "12", and a row fresh from AddNew gives "-1".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim desc As New StringBuilder
            If desc.Length > 0 Then desc.Append(", ")
            desc.Append(Me.FacilityId.ToString)
            Return desc.ToString
        End Get
    End Property

    ''' <summary>
    ''' An empty string means no find member is offered for this type.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Same text as FieldNames.FacilityCostsTemplateId, given as a literal.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "FacilityCostsTemplateId"
        End Get
    End Property

    ''' <summary>
    ''' The value member is the primary key column, so a combo selection yields the record id.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.FacilityCostsTemplateId
        End Get
    End Property

    ''' <summary>
    ''' The display member is FacilityId, matching ToString and UniqueDescription.
    ''' </summary>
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
    ''' Defers entirely to the base implementation; overriding only keeps the member present in this
    ''' class.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads as 0, the same value the column default gives a new row, and OpenRecord
    ''' and the RecordData setter both treat 0 as no record; the setter turns Nothing into DBNull so
    ''' callers can clear the key either way.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("FacilityCostsTemplateId")) Then Return 0
            Return mDataRow("FacilityCostsTemplateId")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("FacilityCostsTemplateId") = DBNull.Value
            Else
                mDataRow("FacilityCostsTemplateId") = value
            End If
        End Set
    End Property
#End Region

#Region " Property Accessors "
    ''' <summary>
    ''' The attributes drive the UI: a required dropdown named DDLFacilitys, shown as a list filter;
    ''' values of 0 or below, including the column default of -1, fail ValidateRecord.
    ''' </summary>
    <RadPropertyKey(FacilityCostsTemplate.TABLE_NAME, "FacilityId")> _
    <DisplayName("Facility")> _
    <Required(ErrorMessage:="Facility is required")>
    <UIHint("DDLFacilitys")>
    <RadListFilter(True)>
    Public Overloads Property FacilityId() As Int32
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), Int32)
        End Get
        Set(ByVal Value As Int32)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    '''  Access the attached referenced Facility for this FacilityCostsTemplate.FacilityId field
    ''' </summary>
    Public ReadOnly Property Facility() As Facility
        Get
            ' On first use a blank Facility is created on the same sysArgs and transaction; after
            ' that its ID is compared with FacilityId. If FacilityId is 7 and the cached object
            ' holds 3, record 7 is opened; a second read with 7 returns the cache without a
            ' database call; -1 resets it to a blank record.
            If _facility Is Nothing Then
                'Basic Default implementation
                _facility = New Facility(mSysArgs, mDbTransaction)
                _facility.AddNew()
            End If
            With _facility
                If CType(.ID, Int32) <> Me.FacilityId Then
                    If Me.FacilityId = -1 Then
                        .AddNew()

                    Else
                        Dim result = .OpenRecord(Me.FacilityId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The With block keeps its own reference, so .ClassNameAsWords in the
                            ' message below still reads the failed object after the cache is
                            ' cleared; the next access then starts again from a new instance.
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If

                    End If
                End If
            End With
            Return _facility
        End Get
    End Property

    ''' <summary>
    ''' Mirrors FacilityId: required dropdown DDLOperationalCostTemplates, default -1 until set, and
    ''' values of 0 or below are rejected by ValidateRecord.
    ''' </summary>
    <RadPropertyKey(FacilityCostsTemplate.TABLE_NAME, "OperationalCostTemplateId")> _
    <DisplayName("Operational Cost Template")> _
    <Required(ErrorMessage:="Operational Cost Template is required")>
    <UIHint("DDLOperationalCostTemplates")>
    <RadListFilter(True)>
    Public Property OperationalCostTemplateId() As Int32
        Get
            Return CType(mDataRow("OperationalCostTemplateId"), Int32)
        End Get
        Set(ByVal Value As Int32)
            mDataRow("OperationalCostTemplateId") = Value
        End Set
    End Property

    ''' <summary>
    '''  Access the attached referenced OperationalCostTemplate for this FacilityCostsTemplate.OperationalCostTemplateId field
    ''' </summary>
    Public ReadOnly Property OperationalCostTemplate() As OperationalCostTemplate
        Get
            ' Same lazy create, compare and reopen sequence as the Facility property, keyed on
            ' OperationalCostTemplateId, with the cache cleared and an ApplicationException thrown
            ' when the open fails.
            If _operationalCostTemplate Is Nothing Then
                'Basic Default implementation
                _operationalCostTemplate = New OperationalCostTemplate(mSysArgs, mDbTransaction)
                _operationalCostTemplate.AddNew()
            End If
            With _operationalCostTemplate
                If CType(.ID, Int32) <> Me.OperationalCostTemplateId Then
                    If Me.OperationalCostTemplateId = -1 Then
                        .AddNew()

                    Else
                        Dim result = .OpenRecord(Me.OperationalCostTemplateId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _operationalCostTemplate = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If

                    End If
                End If
            End With
            Return _operationalCostTemplate
        End Get
    End Property

    ''' <summary>
    ''' The getter casts the stored value directly; the row defaults DeletedDate to
    ''' Constants.EmptyDateValue, so a row built by mDataTableInit or AddNew always has a date to
    ''' cast.
    ''' </summary>
    <RadPropertyKey(FacilityCostsTemplate.TABLE_NAME, "DeletedDate")> _
    <DisplayName("Deleted Date")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As DateTime)
            ' Nothing for a DateTime is its default value, so assigning Nothing or EmptyDateValue
            ' both store EmptyDateValue and set RecordIsDeleted to False; any other date marks the
            ' record deleted.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <RadPropertyKey(FacilityCostsTemplate.TABLE_NAME, "CreatedDateTime")> _
    <DisplayName("Created Date Time")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' Neither save command writes this column, so the DateTime.Now that AddNew puts in the
            ' row is never sent to the database; a DBNull value reads back as Nothing.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return CDate(mDataRow("CreatedDateTime"))
        End Get
    End Property

    <RadPropertyKey(FacilityCostsTemplate.TABLE_NAME, "ConcurTimeStamp")> _
    <DisplayName("Concur Time Stamp")> _
    <UIHint("HiddenInput")>
    Public Overrides Property [ConcurTimeStamp]() As Byte()
        Get
            ' DBNull reads as Nothing; after every successful save SaveRecord overwrites the
            ' column with the timestamp the database returned.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region " Public Interface "

    ''' <summary>
    ''' Order matters: the flags are reset first, then CreateDataRow supplies a row with the
    ''' mDataTableInit defaults (id 0, both foreign keys -1), and only then can columns be written;
    ''' OldId 0 keeps a later update from targeting the previously loaded row.
    ''' </summary>
    Public Overrides Sub AddNew()
        'Implementation may need to be customized to set any default field values that are
        ' required for the new record. The invocation of CreateDataRow() should remain unchanged
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = Me.CreateDataRow
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column of the loaded row but marks it new and zeroes the key, so the next
    ''' SaveRecord inserts a copy; the old ConcurTimeStamp is not sent because the insert's
    ''' timestamp parameter is output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.FacilityCostsTemplateId) = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull answers False without a query; otherwise the filter is cleared so only the id
    ''' condition applies.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As FilterArguments = New FacilityCostsTemplate.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        ' filterArgs is declared as FilterArguments, so this call binds to the IFilterArguments
        ' overload, the more specific match, rather than back to this Object overload.
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A throwaway instance on the same sysArgs and transaction supplies a blank row with this
    ''' class's columns and defaults; the base overload then works through the columns named in
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim row As DataRow = New FacilityCostsTemplate(mSysArgs, mDbTransaction).mDataTable.NewRow
        Me.InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Narrows the base generic lookup to Int32, the type of this table's key.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Int32
        Return MyBase.GetIdByCode(Of Int32)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt turns Nothing into 0, so both Nothing and 0 fail here without touching the database; a
    ''' value CInt cannot convert throws instead of returning a result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, _
                                               "Unable to open record where Id has not been specified.")
        End If

        ' The filter is cleared first so the lookup uses the id condition alone.
        Dim filterArgs As FilterArguments = New FacilityCostsTemplate.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Inserts or updates this row. Server and ClientServer clients delegate; other clients
    ''' validate, skip the write when nothing changed, run the command, copy back the new id and
    ''' timestamp, audit, accept changes and broadcast. Any exception in the write phase becomes a
    ''' failed MethodResult rather than propagating.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim rSAction As IObjectEvents.zalbeRexAction
        ' The action is fixed before the save because a successful save clears mbIsNew; Broadcast
        ' and SaveRecordAudit both need to know whether this was an insert or an update.
        If mbIsNew Then rSAction = IObjectEvents.zalbeRexAction.Inserted Else rSAction = IObjectEvents.zalbeRexAction.Updated
        ' Server and ClientServer clients hand the whole save to DalvaVanProvider. The validation,
        ' change check and SQL below run only for the other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.ClientServer
                Dim methResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, methResult.ErrorMessage) = True Then
                    If broadCastEvents Then
                        Broadcast(rSAction, ID)
                    End If
                    methResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return methResult
            Case Else
                Me.ReOpenRequired = False

                Dim errors As List(Of IValidateRecordResult)
                'Custom record validations here
                errors = Me.ValidateRecord
                'Database validations.
                Me.ValidateRecordUsingDatabase(errors)
                ' ValidateRecord and ValidateRecordUsingDatabase add to the same list, so a new
                ' row left at its defaults returns two errors, one for FacilityId and one for
                ' OperationalCostTemplateId, and nothing is written.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' An unchanged record returns success without a command, audit entry or broadcast,
                ' and OldId and mbIsNew keep their values.
                If Not HasChanges() Then
                    ' No database updates required.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                Try
                    'Create a parameterized database command.
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)


                    'Execute the parameterized database command.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then ' no records updated or inserted
                        ' Zero affected rows on an update means no row matched both @WhereId and
                        ' @ConcurTimeStamp, either because the row is gone or another user saved
                        ' first; ReOpenRequired tells the caller to reload before trying again.
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordsAffected)
                    End If

                    If mbIsNew Then
                        'Ensure record is opened after update with the returned Id of the updated record.
                        'The Calling application may not ReOpen the record and may in the case of
                        'inserting child records create more than one child record.
                        mDataRow("FacilityCostsTemplateId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If

                    ' FieldNames.ConcurTimeStamp is a non-empty constant, so the fresh timestamp
                    ' is always copied back; without it the next update would send the old
                    ' timestamp and match no row.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        'The @ConcurTimeStamp parameter is automatically generated by sqlProperty.
                        'Refetch the current ConCurrency Field as it will be replaced by sqlProperty.BeforeSaving function
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' Auditing runs after the id and timestamp are copied back, so the audit sees
                    ' the saved row's key.
                    Me.SaveRecordAudit(rSAction)

                    'Important to call this so all changes will be excluded from next save record call.
                    mDataRow.AcceptChanges()

                    'Broadcast record changes.
                    If broadCastEvents Then
                        Broadcast(rSAction, ID)
                    End If

                    ' OldId becomes the @WhereId of the next update and the row IsTimeStampCurrent
                    ' checks, so it must follow the new id from an insert.
                    OldId = ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.Successful

                Catch Ex As Exception
                    result = New MethodResult("Error Saving Facility Costs Template", Ex)
                End Try

                Return result

        End Select

    End Function

    ''' <summary>
    ''' parentId is the facility; checkedValues are template ids that must end up linked to it and
    ''' unCheckedValues are ids whose links are removed. With parent 4, checked {2, 5} and unchecked
    ''' {7}, rows (4,2) and (4,5) are inserted if missing and (4,7) is deleted. The first failing
    ''' save or delete is returned at once, leaving earlier changes in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, _
                                                  ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, _
                                                  ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Dim parentPrimaryKey As Int32 = parentId

        Dim filterArgs As FilterArguments
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.ClientServer
                ' Server and ClientServer clients hand the whole operation to DalvaVanProvider.
                Dim methResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, methResult.ErrorMessage) = True Then
                    methResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return methResult
            Case Else
                filterArgs = New FilterArguments()
                With filterArgs

                    'This is a child list control  that has been checked
                    For child As Int32 = 0 To checkedValues.Length - 1
                        ' Each CType turns the boxed value into the template id;
                        ' ClearFilterParameters then lets the same FilterArguments be reused for
                        ' every iteration.
                        Dim checkedId As Int32 = CType(checkedValues(child), Int32)
                        .ClearFilterParameters()
                        .FacilityId("=") = parentPrimaryKey
                        .OperationalCostTemplateId("=") = checkedId
                        If Not RecordExists(filterArgs) Then
                            ' AddNew reuses this object's own row, so after the loop this instance
                            ' holds the last link it inserted; SaveRecord(False) keeps each insert
                            ' from broadcasting.
                            AddNew()
                            Me.FacilityId = parentPrimaryKey
                            Me.OperationalCostTemplateId = checkedId
                            Dim result As IMethodResult
                            result = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If

                    Next
                    'Delete any unchecked values
                    For child As Int32 = 0 To unCheckedValues.Length - 1
                        Dim checkedId As Int32 = CType(unCheckedValues(child), Int32)
                        .ClearFilterParameters()
                        .FacilityId("=") = parentPrimaryKey
                        .OperationalCostTemplateId("=") = checkedId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this instance and stays set after the loop,
                            ' so later deletes through the same object also run enforced.
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next

                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select
    End Function

    ''' <summary>
    ''' Use the HasChanges Concept to detect changes within the object.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            ' Defers to the base implementation; SaveRecord reads this to decide whether any
            ' database write is needed.
            Return MyBase.HasChanges()
        End Get
    End Property

#End Region

#Region " Protected Interface "

    ''' <summary>
    ''' Save the Automatically Generated Data Properties to the Database
    ''' </summary>
    ''' <param name="myDb">Database</param>
    ''' <param name="bIsInsert">Boolean</param>
    ''' <returns>DBCommand</returns>
    Protected Overloads Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        ' The INSERT or UPDATE text is picked from mbIsNew, while bIsInsert only decides the
        ' parameter directions; SaveRecord passes mbIsNew for both, which keeps the two choices in
        ' step.
        Dim dbCommand As DbCommand
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)

        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    'Enables the DBCommand Object to be created from either
    'the BaseBusinessClass Class or Inheriting classes
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        ' Only the two foreign keys and DeletedDate are written; the identity key, CreatedDateTime
        ' and ConcurTimeStamp are left to the database. The trailing SELECT in the same batch
        ' returns the new key and its timestamp through output parameters, and SCOPE_IDENTITY
        ' limits it to the identity created by this statement's scope.
        Dim myDbCommand As StringBuilder = New StringBuilder()
        myDbCommand.Append("INSERT INTO [dbo].[FacilityCostsTemplate](")
        myDbCommand.Append(DISPLAY_FIELDNAME)
        myDbCommand.Append(", OperationalCostTemplateId")
        myDbCommand.Append(", DeletedDate")
        myDbCommand.Append(") VALUES(")
        myDbCommand.Append(" @FacilityId")
        myDbCommand.Append(", @OperationalCostTemplateId")
        myDbCommand.Append(", @DeletedDate")
        myDbCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FacilityCostsTemplate] WHERE FacilityCostsTemplateId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(myDbCommand.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim myDbCommand As StringBuilder = New StringBuilder()
        myDbCommand.Append("UPDATE [dbo].[FacilityCostsTemplate] SET ")
        ' The SET clause comes from the base SaveRecordUpdateSQLGet, so which columns are updated
        ' is decided there, not here.
        myDbCommand.Append(SaveRecordUpdateSQLGet())
        ' Matching on the timestamp as well as the id is the optimistic concurrency check: if
        ' another save changed the row, no row matches and SaveRecord reports NoRecordsAffected.
        myDbCommand.Append(" WHERE FacilityCostsTemplateId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        myDbCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FacilityCostsTemplate] WHERE FacilityCostsTemplateId=@WhereId")
        Dim dbCommand As DbCommand = myDb.GetSqlStringCommand(myDbCommand.ToString)
        ' @WhereId is OldId, not the current key column, so the update targets the row that was
        ' last loaded or saved.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
        Return dbCommand
    End Function

    'Enables the DBCommand Object to be created from either
    'the BaseBusinessClass Class or Inheriting classes
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, _
                                ByVal bIsInsert As Boolean)

        ' Parameter names match the @FacilityId, @OperationalCostTemplateId and @DeletedDate
        ' placeholders in both the insert and update text.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.FacilityId)

        myDb.AddInParameter(myDbCommand, "OperationalCostTemplateId", DbType.Int32, Me.OperationalCostTemplateId)

        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        ' the @ConcurTimeStamp field if present must always be last.

        Dim concurTimeStampParameter As SqlClient.SqlParameter
        ' The command is cast to SqlClient.SqlCommand to set a SqlDbType and direction on the
        ' timestamp parameter, so this path works only with the SQL Server provider; any other
        ' command type throws InvalidCastException.
        concurTimeStampParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' Inserts have no timestamp yet, so the parameter is output-only; updates send the current
        ' timestamp for the WHERE match and receive the new one in the same parameter.
        If bIsInsert = True Then
            concurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            concurTimeStampParameter.Direction = ParameterDirection.InputOutput
            concurTimeStampParameter.Value = Me.ConcurTimeStamp
        End If

        ' ReturnId is assigned by both batches, SCOPE_IDENTITY on insert and @WhereId on update,
        ' and SaveRecord reads it after inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region " Custom Interface "

    ''' <summary>
    ''' Checks run only on values already in the row, with no database calls; each error is keyed by
    ''' its column name so the UI can attach it to that field.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        '-----------------------------------------------------------------------
        'Implementation may be customized to include record level validations.
        'This method is intended for static record level validations that do
        'NOT require database calls.

        Dim errors As New List(Of IValidateRecordResult)

        ' 0 and the column default of -1 both count as unspecified here.
        If Me.FacilityId <= 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Facility must be specified."))
        End If

        If Me.OperationalCostTemplateId <= 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.OperationalCostTemplateId, "Operational Cost Template must be specified."))
        End If

        ' An empty list means the row passed; SaveRecord treats any entry as a reason to stop
        ' before writing.
        Return errors

    End Function

    ''' <summary>
    ''' Adds to the caller's list in place, so anything added here appears in the same list
    ''' SaveRecord checks; derived classes can override it to add uniqueness or foreign-key checks.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

        '----------------------------------------------------------
        'Database fieldname uniqueness can be validated here as can foreign key existence.
        ' -[Return a list of Interface.IValidateRecordResult to indicate field Values]
        ' - contains conditions that are not met.

    End Sub

    ''' <summary>
    ''' Compares the timestamp held in this row with the database row named by OldId through the
    ''' base overload; the filter is cleared first so only the id and timestamp conditions apply.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.[ConcurTimeStamp].Length = 0 Then
            Return True
        End If
        Dim filterArgs As FilterArguments = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = OldId
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function

    ''' <summary>
    ''' Deletes the record with the given id. Server and ClientServer clients delegate; other
    ''' clients open the record, may return early, check DeleteRecordOK and DeleteChildren, then run
    ''' the base delete command, audit and broadcast. The OpenRecord call replaces this object's
    ''' loaded row with the one being deleted.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Only a boxed Int32 zero passes Equals(0): a Long 0 or the string "0" goes on to
        ' OpenRecord, where CInt turns it into 0 and that open fails instead.
        If value.Equals(0) Then
            'This will be the case when DeleteRecord is executed on a Child and no records have been specified.
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, _
                                               "Unable to delete " & ClassNameAsWords & " & record where FacilityCostsTemplateId has not been specified.")
        End If

        Dim methResult As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.ClientServer
                methResult = New MethodResult()
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methResult.ErrorMessage) = True Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    methResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return methResult
            Case Else
                Try
                    ' When the open succeeds, the row's DeletedDate is earlier than the server
                    ' date and EnforceDelete is False, success is returned without running the
                    ' delete command.
                    methResult = OpenRecord(value)
                    ' ReSharper disable NotResolvedInText
                    If methResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    ' ReSharper restore NotResolvedInText
                    If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return methResult
                    End If

                    'Call DeleteOk to determine whether the record can be deleted - have to look at the IsDeleteOK and ErrorMessage values.
                    methResult = DeleteRecordOK(value, True)
                    If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return methResult
                    End If

                    methResult = Me.DeleteChildren(CType(value, Int32), broadCastEvents, ignoreWarnings)
                    If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return methResult
                    End If

                    Dim filterArgs As FilterArguments = New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = CType(value, Int32)
                        ' The delete SQL comes from the base CreateDeleteDbCommand using an
                        ' id-only filter; the Using block disposes the command even when the
                        ' execute throws.
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    Me.RecordIsDeleted = True

                    Me.DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    ' SQL Server reports constraint conflicts as error 547, which becomes a
                    ' foreign-key message; every other exception becomes a generic delete failure
                    ' with the exception attached.
                    If TypeOf ex Is SqlClient.SqlException Then
                        If CType(ex, SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Facility Costs Template' Record: " & ex.Message, ex)
                End Try

        End Select
    End Function


    ''' <summary>
    ''' Tests to see if a record can be deleted.
    ''' </summary>
    ''' <param name="value">ID of the record to be deleted.</param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns>Record Can be deleted (True / False), and an error Message to be used if a record cant be deleted</returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Server and ClientServer clients let DalvaVanProvider fill the error and warning text;
        ' locally nothing sets either text before the checks, so every call returns Successful.
        ' Error text is checked before ignoreWarnings, and warning text only when warnings are not
        ' ignored.
        Dim result As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.ClientServer

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) = True Then
                    'True value implies Delete Is Ok.
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result

            Case Else
                Dim desc As String = Me.ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.Successful
                Return result
        End Select


    End Function

    ''' <summary>
    ''' Passes a new instance to the base overload, which handles each id in turn.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New FacilityCostsTemplate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        'This function can be used instead of the alternate DeleteAllRecords(Optional flagDelete As Boolean = False)
        'if performing a Delete All Records which is unfiltered - Otherwise use the one below.
        'Note:
        '   Using this function for a filtered deletion of all records can result in the Deletion of related records in
        '   other tables that should not be deleted because they are the child records of another Parent Record.
        '   It is good practice to always use a FilterArugment parameter to limit the records to be deleted. If all records
        '   are to be deleted then this is achieved by passing an empty FilterArguments object (ie A FilterArguments object with
        '   no filtered parameters specified.
        Dim filterArgs As FilterArguments = New FilterArguments
        ' A fresh FilterArguments carries only its default deleted-date parameter, and the call
        ' neither broadcasts nor ignores warnings.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' This table has no child tables handled here, so success is returned and DeleteRecord goes
    ''' straight on to the delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Facility Costs Template", ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a FilterArguments object that allows all related child records
    ''' to be deleted, otherwise only records that have not been marked for deletion
    ''' are deleted.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments


        ' The new filter keeps its default deleted-date parameter unless EnforceDelete is set, in
        ' which case it is cleared so rows already marked deleted are included too.
        Dim filterArgs As FilterArguments = New FilterArguments
        If EnforceDelete Then
            ' Clear filter parameters, so when tagging, all records are marked for deletion
            ' regardless of whether they are already tagged for deletion.
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs

    End Function

    ''' <summary>
    ''' Removes every link for one facility, whatever its template, through the filter chosen by
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByFacilityId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.FacilityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same as DeleteRecordsByFacilityId, filtered on the template id instead.
    ''' </summary>
    Public Function DeleteRecordsByOperationalCostTemplateId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.OperationalCostTemplateId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ' DeleteRecordsByDeletedDate not required as this is ignored by DeleteRecordsByFilterArguments()

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' ReSharper disable NotResolvedInText
        If "DeletedDate".Length = 0 Then Exit Sub
        ' ReSharper restore NotResolvedInText
        Dim obj As FacilityCostsTemplate = New FacilityCostsTemplate(mSysArgs, mDbTransaction)
        ' A separate instance is opened so this object's row and state are left untouched; a
        ' failed open or save throws ApplicationException with the result's message.
        Dim result As IMethodResult = obj.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' The stored deletion time less one minute goes to ReActivateChildRecords, e.g. 10:30
        ' becomes 10:29; it is taken before DeletedDate is reset, which would lose it.
        Dim originalDeletedDate As DateTime = obj.DeletedDate.AddMinutes(-1)
        ' Setting EmptyDateValue also sets RecordIsDeleted to False through the DeletedDate
        ' setter.
        obj.DeletedDate = Constants.EmptyDateValue

        result = obj.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        Me.ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Empty: this table has no child records to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub


#End Region

#Region " Public List Methods "

    ''' <summary>
    ''' A fresh FilterArguments applies only its default deleted-date parameter.
    ''' </summary>
    Public Function FacilityCostsTemplates() As IQueryable(Of FacilityCostsTemplate)
        Return FacilityCostsTemplates(New FacilityCostsTemplate.FilterArguments)
    End Function

    ''' <summary>
    ''' Each result row is loaded into its own instance on the same transaction through
    ''' OpenRecordByDataRow; the list becomes an array before AsQueryable, so any LINQ applied later
    ''' runs in memory, not in SQL.
    ''' </summary>
    Private Function FacilityCostsTemplates(ByVal filterArgs As IFilterArguments) As IQueryable(Of FacilityCostsTemplate)
        Dim list As New List(Of FacilityCostsTemplate)
        Dim table As DataTable
        Dim item As FacilityCostsTemplate
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            table = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In table.Rows
            item = New FacilityCostsTemplate(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FacilityCostsTemplate.FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is accepted; any other value throws SystemException
    ''' before a query is built, and the WHERE text comes from CreateWhereFromArrayList over the
    ''' filter's parameters.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String, orderBySql As String, groupBySql As String, whereSql As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.ClientServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                whereSql = CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBySql)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FacilityCostsTemplate.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql As String, orderBySql As String, groupBySql As String, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                ' The LEFT OUTER JOIN keeps links whose facility row is missing, with a null
                ' [Facility]; the combo columns are [ID] and [Facility], sorted by facility
                ' description.
                selectSql = "SELECT  [dbo].[FacilityCostsTemplate].FacilityCostsTemplateId As [ID], [dbo].[Facility].FacilityDescription AS [Facility] FROM [dbo].[FacilityCostsTemplate]  LEFT OUTER JOIN [dbo].[Facility] ON [dbo].[FacilityCostsTemplate].FacilityId = [dbo].[Facility].FacilityId"
                orderBySql = " ORDER BY dbo.Facility.FacilityDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' The unique field list starts empty and passes through GetMappedFieldNames before
    ''' IsRecordUniqueInDataTable compares the row with the table; overriding classes can supply
    ''' their own fields.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFieldNames() As String = {}
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced with a fresh one. Both joins are INNER, so a link whose
    ''' facility or template row is missing is left out; columns are aliased to their captions and
    ''' orderBySql is passed through, empty from the one-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FacilityCostsTemplate.FilterArguments
        End If
        Dim selectSql As String, groupBySql As String, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT [dbo].[FacilityCostsTemplate].FacilityCostsTemplateId AS [ID], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[OperationalCostTemplate].OperationalCostTemplateId, [dbo].[OperationalCostTemplate].OperationalCostTemplateDescription AS [Operational Cost Template], [dbo].[FacilityCostsTemplate].DeletedDate AS [Deleted Date], [dbo].[FacilityCostsTemplate].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[FacilityCostsTemplate]  INNER JOIN dbo.[Facility] ON [dbo].[FacilityCostsTemplate].[FacilityId] = dbo.[Facility].[FacilityId] INNER JOIN dbo.[OperationalCostTemplate] ON [dbo].[FacilityCostsTemplate].[OperationalCostTemplateId] = dbo.[OperationalCostTemplate].[OperationalCostTemplateId]"
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' No fetch names are handled locally, so every non-server call throws SystemException naming
    ''' the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.ClientServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally no method names are handled, so every call returns False with errmsg explaining
    ''' which name was not supported.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.ClientServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' The DataSet overload behaves the same way: delegated for Server and ClientServer, and False
    ''' with errMsg for every name otherwise.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Server, ISystemArguments.ClientTypeIndex.ClientServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsFacilityCostsTemplates() As List(Of FacilityCostsTemplate)
        ' Unlike FacilityCostsTemplates(), this passes Nothing as the filter rather than a fresh
        ' FilterArguments, so the default deleted-date parameter is not supplied.
        Return ListAsFacilityCostsTemplates(Nothing)
    End Function

    ''' <summary>
    ''' Same loading loop as FacilityCostsTemplates, returning the List itself instead of a
    ''' queryable array.
    ''' </summary>
    Private Function ListAsFacilityCostsTemplates(ByVal filterArgs As IFilterArguments) As List(Of FacilityCostsTemplate)
        Dim list As New List(Of FacilityCostsTemplate)
        Dim table As DataTable
        Dim item As FacilityCostsTemplate
        Dim selectSql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            table = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each row As DataRow In table.Rows
            item = New FacilityCostsTemplate(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function

#End Region

#Region " Public Child ListAs Methods "
#Region "    Foreign Key Id Method - FacilityId "

    ''' <summary>
    ''' Keeps rows for one facility whose DeletedDate is on or after deletedDate, in addition to the
    ''' default deleted-date parameter; passing today's date drops a row deleted yesterday.
    ''' </summary>
    Public Function FacilityCostsTemplatesByFacilityId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of FacilityCostsTemplate)
        Dim filterArguments As FilterArguments = New FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.FacilityId("=") = value
        Return FacilityCostsTemplates(filterArguments)
    End Function

    ''' <summary>
    ''' Same filter as FacilityCostsTemplatesByFacilityId, returned as the LIST_SQL data table.
    ''' </summary>
    Public Function ListAsDataTableByFacilityId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
        Dim filterArguments As FilterArguments = New FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.FacilityId("=") = value
        Return ListAsDataTable(filterArguments)

    End Function
    ''' <summary>
    ''' Same filter again, returned as a List of loaded objects.
    ''' </summary>
    Public Function ListAsFacilityCostsTemplatesByFacilityId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of FacilityCostsTemplate)
        Dim filterArguments As FilterArguments = New FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.FacilityId("=") = value
        Return ListAsFacilityCostsTemplates(filterArguments)

    End Function

    ''' <summary>
    ''' Same filter, returned in the combo layout with [ID] and [Facility] columns.
    ''' </summary>
    Public Function FetchListForComboControlByFacilityId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim filterArguments As FilterArguments = New FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.FacilityId("=") = value
        Return FetchListForComboControl(filterArguments)

    End Function

#End Region
#Region "    Foreign Key Id Method - OperationalCostTemplateId "

    ''' <summary>
    ''' Same DeletedDate &gt;= condition as the facility helpers, matched on the template id
    ''' instead.
    ''' </summary>
    Public Function FacilityCostsTemplatesByOperationalCostTemplateId(ByVal value As Int32, ByVal deletedDate As DateTime) As IQueryable(Of FacilityCostsTemplate)
        Dim filterArguments As FilterArguments = New FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.OperationalCostTemplateId("=") = value
        Return FacilityCostsTemplates(filterArguments)
    End Function

    ''' <summary>
    ''' Template-filtered data table through ListAsDataTable and LIST_SQL.
    ''' </summary>
    Public Function ListAsDataTableByOperationalCostTemplateId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable
        Dim filterArguments As FilterArguments = New FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.OperationalCostTemplateId("=") = value
        Return ListAsDataTable(filterArguments)

    End Function
    ''' <summary>
    ''' Template-filtered List of loaded objects.
    ''' </summary>
    Public Function ListAsFacilityCostsTemplatesByOperationalCostTemplateId(ByVal value As Int32, ByVal deletedDate As DateTime) As List(Of FacilityCostsTemplate)
        Dim filterArguments As FilterArguments = New FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.OperationalCostTemplateId("=") = value
        Return ListAsFacilityCostsTemplates(filterArguments)

    End Function

    ''' <summary>
    ''' Template-filtered combo list.
    ''' </summary>
    Public Function FetchListForComboControlByOperationalCostTemplateId(ByVal value As Int32, ByVal deletedDate As DateTime) As DataTable

        Dim filterArguments As FilterArguments = New FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.OperationalCostTemplateId("=") = value
        Return FetchListForComboControl(filterArguments)

    End Function

#End Region
#Region "    DeletedDate Property as Method "

    ''' <summary>
    ''' Filters on DeletedDate &gt;= value alone, with no foreign-key condition.
    ''' </summary>
    Public Function FacilityCostsTemplatesByDeletedDate(ByVal value As DateTime) As IQueryable(Of FacilityCostsTemplate)
        Dim filterArguments As FilterArguments = New FilterArguments
        filterArguments.DeletedDate(">=") = value
        Return FacilityCostsTemplates(filterArguments)
    End Function

    ''' <summary>
    ''' DeletedDate-only filter returned as the list data table.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArguments As FilterArguments = New FilterArguments
        filterArguments.DeletedDate(">=") = value
        Return ListAsDataTable(filterArguments)

    End Function
    ''' <summary>
    ''' DeletedDate-only filter returned as a List of loaded objects.
    ''' </summary>
    Public Function ListAsFacilityCostsTemplatesByDeletedDate(ByVal value As DateTime) As List(Of FacilityCostsTemplate)
        Dim filterArguments As FilterArguments = New FilterArguments
        filterArguments.DeletedDate(">=") = value
        Return ListAsFacilityCostsTemplates(filterArguments)

    End Function

    ''' <summary>
    ''' DeletedDate-only filter in the combo layout.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        Dim filterArguments As FilterArguments = New FilterArguments
        filterArguments.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArguments)

    End Function

#End Region
#End Region

#Region " Public Child RecordCountBy Methods "
#Region "    Foreign Key Id Method - FacilityId"

    ''' <summary>
    ''' Counts through the base RecordCount with the same facility and DeletedDate &gt;= conditions
    ''' the list helpers use, so a count matches the length of the matching list.
    ''' </summary>
    Public Function RecordCountByFacilityId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer
        Dim filterArguments As FilterArguments = New FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.FacilityId("=") = value
        Return RecordCount(filterArguments)

    End Function
#End Region
#Region "    Foreign Key Id Method - OperationalCostTemplateId"

    ''' <summary>
    ''' Count for one template with the same DeletedDate condition.
    ''' </summary>
    Public Function RecordCountByOperationalCostTemplateId(ByVal value As Int32, ByVal deletedDate As DateTime) As Integer
        Dim filterArguments As FilterArguments = New FilterArguments
        filterArguments.DeletedDate(">=") = deletedDate
        filterArguments.OperationalCostTemplateId("=") = value
        Return RecordCount(filterArguments)

    End Function
#End Region
#Region "    DeletedDate Property as Method"

    ''' <summary>
    ''' Count with only the DeletedDate condition.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArguments As FilterArguments = New FilterArguments
        filterArguments.DeletedDate(">=") = value
        Return RecordCount(filterArguments)

    End Function

#End Region
#End Region

#Region "Constructor Methods"

    ' *** DO NOT MODIFY ***: Default public constructor required for serialization 
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Takes only system arguments, with no transaction passed.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>Create a new FacilityCostsTemplate using an existing Database Transaction.</summary>
    ''' <param name="transaction">The transaction to be used for the database operations of this FacilityCostsTemplate.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' The sysArgs and transaction passed here are the ones the Facility and
    ''' OperationalCostTemplate lookups and the list loaders hand on to the objects they create.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' The base setup runs first, then this class sets its display name and UsesDeletedDate so the
    ''' base class treats DeletedDate as the soft-delete column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter converts the current row to a dictionary. The setter creates a row through
    ''' NewData when none exists, copies the values in, then rebuilds OldId, mbIsNew and
    ''' RecordIsDeleted from them: a dictionary with key 15 gives OldId 15 and an update on save,
    ''' while key 0 gives a new record and an insert.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(Me.mDataRow)
        End Get
        Set
            If Me.mDataRow Is Nothing Then
                Me.NewData()
            End If
            RecordDataToDataRow(Value, Me.mDataRow)
            OldId = ID
            Me.mbIsNew = CInt(Me.mDataRow(FieldNames.FacilityCostsTemplateId)) = 0
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the columns and defaults every row of this object gets; AddNew, InitDataRow and the
    ''' property getters all depend on these defaults.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With Me.mDataTable
            'Updateable Columns
            Dim column As DataColumn
            column = New DataColumn(FieldNames.FacilityCostsTemplateId, GetType(Int32))
            ' A key of 0 is what ID reports for an unsaved row and what OpenRecord refuses to
            ' open.
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(DISPLAY_FIELDNAME, GetType(Int32))
            ' -1 is the "nothing chosen" value tested by the Facility property. ValidateRecord
            ' rejects it.
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn(FieldNames.OperationalCostTemplateId, GetType(Int32))
            ' Same -1 unchosen default as FacilityId, likewise rejected by ValidateRecord.
            column.DefaultValue = -1
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            ' Starting at EmptyDateValue keeps the DeletedDate getter's cast valid and leaves a
            ' new row not deleted.
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)


            'Readonly and Audit Columns - Readonly Columns need to be updateable as will
            'be populated from an updated record and subsequently set to readonly.
            column = New DataColumn(FieldNames.[CreatedDateTime], GetType(DateTime))
            ' No default, so this column is DBNull until AddNew or a load fills it, and the
            ' property then reads Nothing.
            .Columns.Add(column)

            column = New DataColumn(FieldNames.[ConcurTimeStamp], GetType(Byte()))
            ' A Nothing default is stored as DBNull, so the property reads Nothing until a save or
            ' load supplies a timestamp.
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub

    ''' <summary>
    ''' Makes the facility's links match the given template ids. Existing ids come from
    ''' ListAsDataTableByFacilityId with Now; ids no longer listed are opened and deleted with
    ''' EnforceDelete, and listed ids not yet present are inserted. With existing {2, 5} and input
    ''' {5, 9}, link 2 is deleted, 9 is added and 5 is untouched; Except returns distinct ids, so
    ''' {9, 9} adds 9 once.
    ''' </summary>
    Public Function UpdateCostTemplateIds(ByVal facilityId As Int32, ByVal operationalCostTemplateIds As List(Of Object)) As Boolean
        Dim existingIds As List(Of Int32) = ListAsDataTableByFacilityId(facilityId, Now).AsEnumerable.Select(Function(row As DataRow) row.NzInt("OperationalCostTemplateId")).ToList
        For Each removedId As Int32 In existingIds.Except(operationalCostTemplateIds.ConvertAll(Function(templateId As Object) CInt(templateId)))
            Dim obj As New FacilityCostsTemplate(mSysArgs)
            Dim filterArgs As New FilterArguments
            filterArgs.FacilityId("=") = facilityId
            filterArgs.OperationalCostTemplateId("=") = removedId
            ' The lookup uses a fresh FilterArguments with its default deleted-date parameter;
            ' when the open fails, that id is skipped and the loop continues.
            If obj.OpenRecordByFilterArguments(filterArgs).Result = IMethodResult.MethodResultStatus.Successful Then
                obj.EnforceDelete = True
                ' The first failed delete or save returns False at once, and any deletes or
                ' inserts already made stay in place.
                If obj.DeleteRecord(obj.ID, False, False).Result <> IMethodResult.MethodResultStatus.Successful Then
                    Return False
                End If
            End If
            obj = Nothing
        Next
        ' Every input element goes through CInt, so a value that cannot be converted throws
        ' instead of being skipped.
        For Each addedId As Int32 In operationalCostTemplateIds.ConvertAll(Function(templateId As Object) CInt(templateId)).Except(existingIds)
            Dim obj As New FacilityCostsTemplate(mSysArgs)
            obj.AddNew()
            obj.FacilityId = facilityId
            obj.OperationalCostTemplateId = addedId
            If obj.SaveRecord().Result <> IMethodResult.MethodResultStatus.Successful Then
                Return False
            End If
        Next
        Return True
    End Function

   End Class
