' Maps one row of the DespatchProductSummaryChargeLine table to an editable business object held
' in a single DataRow (mDataRow), with load, save, soft and hard delete, list and lookup-combo
' queries built on the framework base class. Each persistence method first checks
' mSysArgs.ClientType. Remote and web clients hand the work to DalvaVanProvider, while other
' clients build SQL here and run it through Torvovia.Core.Data inside mDbTransaction. Saves use
' the ConcurTimeStamp column for optimistic concurrency: OldId names the row an update targets,
' and mbIsNew chooses insert or update. The nested FilterArguments class carries the column
' filters that queries and deletes take, and FieldNames holds the column list shared by
' OpenRecordSelect and the row layout in mDataTableInit.
Imports System.Text
Imports System.Reflection
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data


''' <summary>
''' Each instance wraps the current record in mDataRow. The three private lookup fields cache
''' related records, and each is reopened whenever the matching id column in that row changes.
''' </summary>
<DataContract()> _
Public Class DespatchProductSummaryChargeLine
    Inherits BaseBusinessClass

#Region "Class Constants"
    ''' <summary>
    ''' The parent summary id column doubles as the display, find and list-filter member, so lists
    ''' and combo boxes show a charge line by its parent's number rather than by its own key.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "DespatchProductSummaryId"
    Public Const ClassNameToText As String = "Despatch Product Summary Charge Line"
    ''' <summary>
    ''' The same bracketed name is also written literally inside the SQL strings below, and it is
    ''' the table key every FilterArguments property and RadPropertyKey attribute registers under,
    ''' so a rename has to change all of them.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DespatchProductSummaryChargeLine]"
#End Region

#Region "Class Attributes"
    ''' <summary>
    ''' These are lazily created caches behind the DespatchProductSummary,
    ''' DespatchProductSummaryChargeType and SundryCostType properties. Each is reused across calls
    ''' and reopened only when its ID no longer matches the foreign key held in mDataRow.
    ''' </summary>
    Private _despatchProductSummary As DespatchProductSummary
    Private _despatchProductSummaryChargeType As DespatchProductSummaryChargeType
    Private _sundryCostType As SundryCostType

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Reported against the ConcurTimeStamp field when IsTimeStampCurrent finds the stored
    ''' timestamp no longer matches the one this instance loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region "Class Sql"
    ''' <summary>
    ''' Used only by the local branch of ListAsDataTable. It returns the key and the raw parent id
    ''' under a display alias, and is combined with LIST_SQL_ORDER_BY and the WHERE text generated
    ''' from the filter arguments.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DespatchProductSummaryChargeLineId, DespatchProductSummaryId As [Despatch Product Summary] FROM [dbo].[DespatchProductSummaryChargeLine]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchProductSummaryId"
#End Region


#Region "New Instance Of"

    ''' <summary>
    ''' Gives base-class code this class's own nested FilterArguments, whose constructor adds the
    ''' default deleted-date parameter for TABLE_NAME.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

#End Region

#Region "Property Field Names"

    ''' <summary>
    ''' Translates a property used in a filter expression into its column name. Every supported
    ''' property maps to a column of the same name except ID, which maps to
    ''' DespatchProductSummaryChargeLineId. For example, a member named TotalCost yields
    ''' "TotalCost", while a member not listed, such as UniqueDescription, throws
    ''' NotSupportedException instead of producing a column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "DespatchProductSummaryChargeLineId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DespatchProductSummaryChargeTypeId"
                Return "DespatchProductSummaryChargeTypeId"
            Case "SundryCostTypeId"
                Return "SundryCostTypeId"
            Case "TotalCost"
                Return "TotalCost"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "OriginalCost"
                Return "OriginalCost"
            Case "CostLineParentId"
                Return "CostLineParentId"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "Generic Class Attributes"
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            GenericUIEnabled = False
        End Get
    End Property
    ''' <summary>
    ''' Callers that use ToString therefore see the same text as UniqueDescription.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function
    ''' <summary>
    ''' Returns only the parent summary id as text. A line with DespatchProductSummaryId 42
    ''' describes itself as "42", so lines that share a parent are not told apart by this string.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' Return a string that can be used to describe the record instance.
            ' In general it is a concatenation of KEY and required fields.
            Dim sbNameToUse As StringBuilder = New StringBuilder

            If sbNameToUse.Length > 0 Then sbNameToUse.Append(", ")

            sbNameToUse.Append(DespatchProductSummaryId.ToString)


            Return sbNameToUse.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the key column, so bound controls return the
    ''' line's own id while showing the parent id through DisplayMember.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "DespatchProductSummaryChargeLineId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "DespatchProductSummaryChargeLineId"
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
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property
    ''' <summary>
    ''' Reads and writes the key directly in mDataRow. A DBNull key reads as 0, the same value the
    ''' column default gives a new row, and that 0 is how OpenRecord, RecordData and Clone recognise
    ''' an unsaved record.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("DespatchProductSummaryChargeLineId")) Then
                Return 0
            End If
            Return mDataRow("DespatchProductSummaryChargeLineId")
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("DespatchProductSummaryChargeLineId") = System.DBNull.Value
            Else
                mDataRow("DespatchProductSummaryChargeLineId") = value
            End If
        End Set
    End Property

#End Region

#Region "Display Only Field Attributes"

#End Region

#Region "Field Attributes"
    ''' <summary>
    ''' DespatchProductSummaryId
    ''' </summary>
    ''' <remarks></remarks>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <DisplayName("Despatch Product Summary")> _
    <Required(ErrorMessage:="Despatch Product Summary is required")> _
    <UIHint("DDLDespatchProductSummarys")> _
    <RadListFilter(True, 0)> _
    Public Property DespatchProductSummaryId() As Long
        Get
            ' The value converts implicitly from the row's Long column. A DBNull here would raise
            ' InvalidCastException, and the column default of 0 keeps rows made by AddNew from
            ' holding DBNull.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Long)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the related summary record, created on first use as a blank record via AddNew. When
    ''' its ID differs from DespatchProductSummaryId, the cache is reset to a blank record for id -1
    ''' or reopened by id otherwise. For example, changing the id from 12 to 42 reopens record 42 on
    ''' the next read, while reading again with 42 returns the cached object unchanged.
    ''' </summary>
    Public ReadOnly Property DespatchProductSummary As DespatchProductSummary
        Get
            If _despatchProductSummary Is Nothing Then
                _despatchProductSummary = New DespatchProductSummary(mSysArgs, mDbTransaction)
                _despatchProductSummary.AddNew()
            End If
            With _despatchProductSummary
                If CLng(.ID) <> Me.DespatchProductSummaryId Then
                    If Me.DespatchProductSummaryId = -1 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult
                        m = .OpenRecord(Me.DespatchProductSummaryId)
                        ' On a failed open the cache is cleared before throwing, so the next read
                        ' starts from a fresh instance instead of keeping a half-loaded record.
                        If m.Result <> IMethodResult.MethodResultStatus.Success Then
                            _despatchProductSummary = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _despatchProductSummary
        End Get
    End Property
    ''' <summary>
    ''' DespatchProductSummaryChargeTypeId
    ''' </summary>
    ''' <remarks></remarks>
    <RadPropertyKey(TABLE_NAME, "DespatchProductSummaryChargeTypeId")> _
    <DisplayName("Despatch Product Summary Charge Type")> _
    <Required(ErrorMessage:="Despatch Product Summary Charge Type is required")> _
    <UIHint("DDLDespatchProductSummaryChargeTypes")> _
    <RadListFilter(True, 0)> _
    Public Property DespatchProductSummaryChargeTypeId() As Integer
        Get
            Return mDataRow("DespatchProductSummaryChargeTypeId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("DespatchProductSummaryChargeTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy open-and-compare steps as DespatchProductSummary, keyed on
    ''' DespatchProductSummaryChargeTypeId and comparing with CInt because that id is an Integer.
    ''' </summary>
    Public ReadOnly Property DespatchProductSummaryChargeType As DespatchProductSummaryChargeType
        Get
            If _despatchProductSummaryChargeType Is Nothing Then
                _despatchProductSummaryChargeType = New DespatchProductSummaryChargeType(mSysArgs, mDbTransaction)
                _despatchProductSummaryChargeType.AddNew()
            End If
            With _despatchProductSummaryChargeType
                If CInt(.ID) <> Me.DespatchProductSummaryChargeTypeId Then
                    If Me.DespatchProductSummaryChargeTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult
                        m = .OpenRecord(Me.DespatchProductSummaryChargeTypeId)
                        If m.Result <> IMethodResult.MethodResultStatus.Success Then
                            _despatchProductSummaryChargeType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _despatchProductSummaryChargeType
        End Get
    End Property
    ''' <summary>
    ''' SundryCostTypeId
    ''' </summary>
    ''' <remarks></remarks>
    <RadPropertyKey(TABLE_NAME, "SundryCostTypeId")> _
    <DisplayName("Sundry Cost Type")> _
    <Required(ErrorMessage:="Sundry Cost Type is required")> _
    <UIHint("DDLSundryCostTypes")> _
    <RadListFilter(True, 0)> _
    Public Property SundryCostTypeId() As Integer
        Get
            Return mDataRow("SundryCostTypeId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("SundryCostTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same steps again for SundryCostTypeId. Because mDataTableInit gives that column
    ''' a default of -1, a new line returns a blank AddNew record here rather than attempting
    ''' OpenRecord.
    ''' </summary>
    Public ReadOnly Property SundryCostType As SundryCostType
        Get
            If _sundryCostType Is Nothing Then
                _sundryCostType = New SundryCostType(mSysArgs, mDbTransaction)
                _sundryCostType.AddNew()
            End If
            With _sundryCostType
                If CInt(.ID) <> Me.SundryCostTypeId Then
                    If Me.SundryCostTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult
                        m = .OpenRecord(Me.SundryCostTypeId)
                        If m.Result <> IMethodResult.MethodResultStatus.Success Then
                            _sundryCostType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & m.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _sundryCostType
        End Get
    End Property
    ''' <summary>
    ''' TotalCost
    ''' </summary>
    ''' <remarks></remarks>
    <RadPropertyKey(TABLE_NAME, "TotalCost")> _
    <DisplayName("Total Cost")> _
    <StringLength(12)> _
    Public Property TotalCost() As Decimal
        Get
            ' Passes straight through to the Decimal column. Unlike OriginalCost, ValidateRecord
            ' does not check it, so zero is accepted.
            Return mDataRow("TotalCost")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("TotalCost") = value
        End Set
    End Property
    ''' <summary>
    ''' DeletedDate
    ''' </summary>
    ''' <remarks></remarks>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayName("Deleted Date")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            ' Returns the stored date unchanged. New rows hold Constants.EmptyDateValue from
            ' AddNew or the column default, and that value is what the setter and RecordData treat
            ' as not deleted.
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue, the value an unset Date carries, is normalised to EmptyDateValue so
            ' both mean not deleted. Any other date sets RecordIsDeleted to True, which keeps that
            ' flag in step with the column.
            If DateTime.Compare(value, Date.MinValue) = 0 Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = (DateTime.Compare(value, Torvovia.Interfaces.Constants.EmptyDateValue) <> 0)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    ''' <summary>
    ''' CreatedDateTime
    ''' </summary>
    ''' <remarks></remarks>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayName("Created Date Time")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' The column has no default and is left out of the INSERT column list, so the
            ' DateTime.Now stamped by AddNew stays local. Rows read back from the table carry
            ' whatever the database holds, and DBNull is reported as Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property
    ''' <summary>
    ''' ConcurTimeStamp
    ''' </summary>
    ''' <remarks></remarks>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <DisplayName("Concur Time Stamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull becomes Nothing, so callers get either the stored bytes or no timestamp. The
            ' value goes out as the @ConcurTimeStamp input on updates and is replaced by the
            ' output value after every successful save.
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
    ''' OriginalCost
    ''' </summary>
    ''' <remarks></remarks>
    <RadPropertyKey(TABLE_NAME, "OriginalCost")> _
    <DisplayName("Original Cost")> _
    <StringLength(12)> _
    <Required(ErrorMessage:="Original Cost is required")> _
    Public Property OriginalCost() As Decimal
        Get
            ' This field is required: ValidateRecord rejects a value of exactly 0, so a line
            ' cannot be saved with an original cost of zero.
            Return mDataRow("OriginalCost")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("OriginalCost") = value
        End Set
    End Property
    ''' <summary>
    ''' CostLineParentId
    ''' </summary>
    ''' <remarks></remarks>
    <RadPropertyKey(TABLE_NAME, "CostLineParentId")> _
    <DisplayName("Cost Line Parent")> _
    <Required(ErrorMessage:="Cost Line Parent is required")> _
    Public Property CostLineParentId() As Integer
        Get
            ' Holds an Integer parent cost line id. ValidateRecord rejects 0, so every saved line
            ' must carry a non-zero value here.
            Return mDataRow("CostLineParentId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("CostLineParentId") = value
        End Set
    End Property

#End Region

#Region "Class Overrides"

    ''' <summary>
    ''' Starts a blank record from a fresh row whose column defaults are id 0, SundryCostTypeId -1
    ''' and costs of 0. OldId is zeroed so no update can target an existing row, and the created and
    ''' deleted dates are set explicitly. Any unsaved edits in the previous row are discarded with
    ''' it.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. The field values stay, but the key and OldId
    ''' go to 0 and mbIsNew is set, so the next SaveRecord inserts a new row instead of updating the
    ''' original. The copied ConcurTimeStamp is not sent by the insert, whose timestamp parameter is
    ''' output-only.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("DespatchProductSummaryChargeLineId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means there is no key, so the method returns False without a query. Any other value
    ''' is converted with CLng, so 15 and "15" both become a filter on
    ''' DespatchProductSummaryChargeLineId = 15.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CLng(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A row from a brand-new instance's table acts as the template of column defaults, and
    ''' FieldNames.ToArray limits which columns the base InitDataRow works on.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim defaultRow As DataRow = New DespatchProductSummaryChargeLine(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, defaultRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Delegates to the generic base lookup with Long as the key type, matching the Long key
    ''' column.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Long
        Return MyBase.GetIdByCode(Of Long)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Refuses a zero id before any query, and since CLng(Nothing) is also 0, an absent value fails
    ''' the same way. Otherwise the key becomes the filter and OpenRecordByFilterArguments loads the
    ''' row.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CLng(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CLng(value)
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
    ''' Remote and web clients send the whole object to DalvaVanProvider and broadcast only when the
    ''' provider succeeds. Local clients validate, skip the write when nothing has changed, run an
    ''' INSERT or a timestamp-guarded UPDATE, then copy the new id and timestamp back into mDataRow.
    ''' The action is fixed from mbIsNew before anything runs, so audit and broadcast report Add for
    ''' inserts and Edit for updates.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim action As IObjectEvents.zalbeRexAction
        Dim saveResult As IMethodResult = New MethodResult

        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Add
        Else
            action = IObjectEvents.zalbeRexAction.Edit
        End If

        Dim errors As List(Of IValidateRecordResult)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.WebClient
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.ProviderError
                End If
                Return providerResult

            Case Else
                ' Cleared first so that after this call it reads True only when this save hit a
                ' concurrency conflict.
                ReOpenRequired = False
                ' Field checks and the database timestamp check add to the same list. Any entry
                ' aborts the save with those errors, and no SQL is run.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' An unchanged record returns Success without touching the database, the audit or
                ' broadcasts.
                If Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    Dim saveCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The UPDATE matches on both OldId and the loaded timestamp, so zero affected
                    ' rows means the row was changed or removed since it was read. The caller is
                    ' then told to reopen it.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, saveCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyViolation)
                    End If

                    ' For inserts, the new identity comes back through the ReturnId output
                    ' parameter and becomes the key of mDataRow.
                    If mbIsNew Then
                        mDataRow("DespatchProductSummaryChargeLineId") = CInt(mDb.GetParameterValue(saveCommand, "ReturnId"))
                    End If
                    ' The fresh timestamp is stored so the next update compares against the
                    ' version just written.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(saveCommand, "ConcurTimeStamp")
                    End If

                    ' The audit runs before AcceptChanges, while the DataRow still holds both
                    ' original and current values. AcceptChanges then marks the row Unchanged.
                    SaveRecordAudit(action)
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(action, ID)
                    End If

                    ' OldId follows the saved key, so after an insert the next save updates this
                    ' new row. Clearing mbIsNew routes that save to CreateUpdateDbCommand.
                    OldId = ID
                    mbIsNew = False
                    saveResult.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    saveResult = New MethodResult("Error Saving Despatch Product Summary Charge Line", ex)
                End Try

                Return saveResult
        End Select
    End Function

    ''' <summary>
    ''' Brings the charge lines of one parent summary in line with a checked list of charge type
    ''' ids. Locally, each checked id with no matching line gets a new line saved through this same
    ''' instance, and each unchecked id with a matching line is deleted. For example, parentId 7
    ''' with checked {3, 5} and unchecked {4} leaves lines (7,3) and (7,5) present and removes
    ''' (7,4). The first failed save or delete returns at once, and work already done stays in
    ''' place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
        Dim filterArgs As FilterArguments

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.WebClient
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.ProviderError
                End If
                Return providerResult

            Case Else
                Dim parentIdValue As Integer = CInt(parentId)
                filterArgs = New FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .DespatchProductSummaryId = parentIdValue
                        .DespatchProductSummaryChargeTypeId = checkedId
                        ' Each new line reuses this object. AddNew replaces mDataRow, so the
                        ' record it held before is dropped, and SaveRecord(False) saves without
                        ' broadcasting.
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            DespatchProductSummaryId = parentIdValue
                            DespatchProductSummaryChargeTypeId = checkedId
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .DespatchProductSummaryId = parentIdValue
                        .DespatchProductSummaryChargeTypeId = unCheckedId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this instance and stays True after the loop,
                            ' so it also applies to later delete calls on the same object.
                            EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command type follows mbIsNew, while the timestamp parameter direction follows bIsInsert.
    ''' SaveRecord passes mbIsNew for bIsInsert, so the two agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sbSql As New StringBuilder
        sbSql.Append("INSERT INTO [dbo].[DespatchProductSummaryChargeLine](")
        sbSql.Append(DISPLAY_FIELDNAME)
        sbSql.Append(", DespatchProductSummaryChargeTypeId")
        sbSql.Append(", SundryCostTypeId")
        sbSql.Append(", TotalCost")
        sbSql.Append(", DeletedDate")
        sbSql.Append(", OriginalCost")
        sbSql.Append(", CostLineParentId")
        sbSql.Append(") VALUES(")
        sbSql.Append(" @DespatchProductSummaryId")
        sbSql.Append(", @DespatchProductSummaryChargeTypeId")
        sbSql.Append(", @SundryCostTypeId")
        sbSql.Append(", @TotalCost")
        sbSql.Append(", @DeletedDate")
        sbSql.Append(", @OriginalCost")
        sbSql.Append(", @CostLineParentId")
        sbSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchProductSummaryChargeLine] WHERE DespatchProductSummaryChargeLineId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sbSql.ToString())
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. WhereId is bound to OldId, not the
    ''' current ID, so the row that was loaded is the row that gets updated. The timestamp test in
    ''' the WHERE clause makes the statement change nothing when another save got there first, and
    ''' the trailing SELECT returns the row's current timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sbSql As New StringBuilder
        sbSql.Append("UPDATE [dbo].[DespatchProductSummaryChargeLine] SET ")
        sbSql.Append(SaveRecordUpdateSQLGet())
        sbSql.Append(" WHERE DespatchProductSummaryChargeLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sbSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchProductSummaryChargeLine] WHERE DespatchProductSummaryChargeLineId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sbSql.ToString())
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int64, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names match the @ placeholders in the INSERT text. DeletedDate is sent as
        ' stored, so an active line keeps EmptyDateValue in the table.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int64, DespatchProductSummaryId)
        myDb.AddInParameter(myDbCommand, "DespatchProductSummaryChargeTypeId", DbType.Int32, DespatchProductSummaryChargeTypeId)
        myDb.AddInParameter(myDbCommand, "SundryCostTypeId", DbType.Int32, SundryCostTypeId)
        myDb.AddInParameter(myDbCommand, "TotalCost", DbType.Decimal, TotalCost)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "OriginalCost", DbType.Decimal, OriginalCost)
        myDb.AddInParameter(myDbCommand, "CostLineParentId", DbType.Int32, CostLineParentId)

        ' The timestamp parameter is added on the SqlCommand cast of the command. On insert it
        ' only receives the new value; on update it carries the loaded value into the WHERE test
        ' and brings back the fresh one.
        Dim timeStampParameter As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = ConcurTimeStamp
        End If

        ' Both statements fill this parameter: SCOPE_IDENTITY() on insert and @WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only zero-valued required ids and a zero OriginalCost are rejected; no range or existence
    ''' check is made here. A line fresh from AddNew fails on the summary id, charge type id,
    ''' original cost and parent id, four errors in all. SundryCostTypeId starts at -1, so it is not
    ''' reported.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If DespatchProductSummaryId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Despatch Product Summary must be specified."))
        End If
        If DespatchProductSummaryChargeTypeId = 0 Then
            errors.Add(New ValidateRecordResult("DespatchProductSummaryChargeTypeId", "Despatch Product Summary Charge Type must be specified."))
        End If
        If SundryCostTypeId = 0 Then
            errors.Add(New ValidateRecordResult("SundryCostTypeId", "Sundry Cost Type must be specified."))
        End If
        If OriginalCost = 0 Then
            errors.Add(New ValidateRecordResult("OriginalCost", "Original Cost must be specified."))
        End If
        If CostLineParentId = 0 Then
            errors.Add(New ValidateRecordResult("CostLineParentId", "Cost Line Parent must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Adds the concurrency message when IsTimeStampCurrent reports a mismatch. SaveRecord calls it
    ''' after ValidateRecord, so both sets of errors come back together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Compares the loaded timestamp with the stored one for the row named by OldId, through the
    ''' base overload that takes filter arguments.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        End If

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CLng(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region "Delete Support Functions"

    ''' <summary>
    ''' Only a boxed Integer 0 matches this test, because Equals also compares type; a Long 0 passes
    ''' on and is refused by OpenRecord instead. Remote and web clients hand the delete to
    ''' DalvaVanProvider along with the current EnforceDelete. Locally the record is opened and
    ''' checked, its children are handled, then the delete command from CreateDeleteDbCommand runs,
    ''' followed by the audit and an optional broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where DespatchProductSummaryChargeLineId has not been specified.")
        End If

        Dim result As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.WebClient
                result = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.ProviderError
                End If
                Return result

            Case Else
                Try
                    result = OpenRecord(value)
                    ' The open result is checked before the deleted-date shortcut below.
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                    ' A DeletedDate earlier than the server's current date counts as already
                    ' deleted, so unless EnforceDelete is set the call returns Success without
                    ' deleting again.
                    If DateTime.Compare(DeletedDate, mSysArgs.GetServerDate(mDbTransaction)) < 0 And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    ' True is passed for ignoreWarnings whatever the caller asked, so only errors
                    ' from DeleteRecordOK stop the local delete.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    result = DeleteChildren(CLng(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If

                    Dim deleteArgs As New FilterArguments
                    With deleteArgs
                        .ClearFilterParameters()
                        .Id = CLng(value)
                    End With

                    ' Whether this command removes the row or only marks it is decided by the base
                    ' CreateDeleteDbCommand from the key filter.
                    Using deleteCommand As DbCommand = CreateDeleteDbCommand(deleteArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, deleteCommand)
                    End Using

                    ' The flag and the audit come after the command, so neither is recorded when
                    ' the command throws.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' A SqlException with this Number is reported through the foreign-key
                    ' constraint message. Every other failure gets the generic delete message.
                    If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If
                    Return New MethodResult("Error Deleting 'Despatch Product Summary Charge Line' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Remote and web clients ask DalvaVanProvider, which fills the error and warning messages.
    ''' Locally no checks are made, and the messages are tested in order: errors first, then
    ''' ignoreWarnings, then warnings. With both messages empty, the call ends in Success whatever
    ''' ignoreWarnings is.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.WebClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result

            Case Else
                Dim className As String = ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                End If
        End Select
    End Function

    ''' <summary>
    ''' Hands the work to the base overload with a new instance built from mSysArgs only, without
    ''' this object's mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New DespatchProductSummaryChargeLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A new FilterArguments carries only its constructor's default deleted-date parameter, so the
    ''' delete covers whatever rows that filter selects, with no broadcasts and no ignored warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Despatch Product Summary Charge Line", ex)
        End Try
    End Function

    ''' <summary>
    ''' A fresh filter starts with the default deleted-date parameter from its constructor. When
    ''' EnforceDelete is set, ClearFilterParameters is called first, so the by-column deletes below
    ''' start from the cleared filter instead.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every line of one parent summary through the base filtered delete, with
    ''' EnforceDelete applied through GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByDespatchProductSummaryId(ByVal value As Long, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DespatchProductSummaryId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByDespatchProductSummaryChargeTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.DespatchProductSummaryChargeTypeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsBySundryCostTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.SundryCostTypeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Undeletes a line by id through a separate instance, so this object's own row is untouched.
    ''' The old deleted date minus one minute is kept for the child step; a line deleted at 10:30
    ''' passes 10:29. Setting DeletedDate to EmptyDateValue also clears RecordIsDeleted, and the
    ''' save goes through the normal concurrency check. A failed open or save throws
    ''' InvalidOperationException carrying the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length <> 0 Then
            Dim chargeLine As New DespatchProductSummaryChargeLine(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = chargeLine.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(result.ErrorMessage)
            End If

            Dim originalDeletedDate As Date = chargeLine.DeletedDate.AddMinutes(-1)
            chargeLine.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            result = chargeLine.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(result.ErrorMessage)
            End If

            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' The body is empty for this class, so the last step of ReActivateRecord does nothing here.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

#Region "List Functions"

    ''' <summary>
    ''' Runs OpenRecordSelect with an empty WHERE string and the given filter arguments. Each result
    ''' row then becomes its own instance that shares this object's system arguments and
    ''' transaction.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of DespatchProductSummaryChargeLine)
        Dim list As New List(Of DespatchProductSummaryChargeLine)
        Dim table As DataTable
        Dim item As DespatchProductSummaryChargeLine
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty

        Using listCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, listCommand)
        End Using

        For Each row As DataRow In table.Rows
            item = New DespatchProductSummaryChargeLine(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next

        Return list
    End Function

    Public Function DespatchProductSummaryChargeLines() As IQueryable(Of DespatchProductSummaryChargeLine)
        Return DespatchProductSummaryChargeLines(New FilterArguments)
    End Function

    ''' <summary>
    ''' Uses the same query and row-to-object step as ListByFilterArguments. The list is copied to
    ''' an array and wrapped with AsQueryable, so LINQ operators that callers apply run in memory
    ''' over rows already fetched, not in SQL.
    ''' </summary>
    Private Function DespatchProductSummaryChargeLines(ByVal filterArgs As IFilterArguments) As IQueryable(Of DespatchProductSummaryChargeLine)
        Dim list As New List(Of DespatchProductSummaryChargeLine)
        Dim table As DataTable
        Dim item As DespatchProductSummaryChargeLine
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty

        Using listCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, listCommand)
        End Using

        For Each row As DataRow In table.Rows
            item = New DespatchProductSummaryChargeLine(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next

        Return list.ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Remote and web clients get the table from DalvaVanProvider. Locally only an empty
    ''' OptionalStringArgument is accepted, and any other value throws NotImplementedException. The
    ''' WHERE text comes from CreateWhereFromArrayList over the same filter.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim table As DataTable
        Dim sql, orderBySql, groupBySql, whereSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.WebClient
                table = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using listCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBySql, groupBySql)
                    table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, listCommand)
                End Using
        End Select

        Return table
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' The LEFT OUTER JOIN keeps lines whose parent summary row is missing, with a null display
    ''' value, and rows are ordered by the summary id. Only an empty OptionalStringArgument is
    ''' supported.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql, orderBySql, groupBySql, whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                sql = "SELECT  [dbo].[DespatchProductSummaryChargeLine].DespatchProductSummaryChargeLineId As [ID], [dbo].[DespatchProductSummary].DespatchProductSummaryId AS [Despatch Product Summary] FROM [dbo].[DespatchProductSummaryChargeLine]  LEFT OUTER JOIN [dbo].[DespatchProductSummary] ON [dbo].[DespatchProductSummaryChargeLine].DespatchProductSummaryId = [dbo].[DespatchProductSummary].DespatchProductSummaryId"
                orderBySql = " ORDER BY dbo.DespatchProductSummary.DespatchProductSummaryId ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' The columns compared are whatever GetMappedFieldNames returns for an empty input.
    ''' IsRecordUniqueInDataTable then tests the row against the table on those columns.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields As String() = New String() {}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A null filter is replaced by a new FilterArguments, so the default deleted-date parameter
    ''' still applies. The INNER JOINs mean a line appears only when its summary, charge type and
    ''' sundry cost type rows all exist, and the two type columns are shown by description.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        Dim sql, groupBySql, whereSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = "SELECT [dbo].[DespatchProductSummaryChargeLine].DespatchProductSummaryChargeLineId AS [ID], dbo.DespatchProductSummary.DespatchProductSummaryId, dbo.DespatchProductSummary.DespatchProductSummaryId AS [Despatch Product Summary], dbo.DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeId, dbo.DespatchProductSummaryChargeType.DespatchProductSummaryChargeTypeDescription AS [Despatch Product Summary Charge Type], dbo.SundryCostType.SundryCostTypeId, dbo.SundryCostType.SundryCostTypeDescription AS [Sundry Cost Type], [dbo].[DespatchProductSummaryChargeLine].TotalCost AS [Total Cost], [dbo].[DespatchProductSummaryChargeLine].DeletedDate AS [Deleted Date], [dbo].[DespatchProductSummaryChargeLine].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[DespatchProductSummaryChargeLine].OriginalCost AS [Original Cost], [dbo].[DespatchProductSummaryChargeLine].CostLineParentId AS [Cost Line Parent] FROM [dbo].[DespatchProductSummaryChargeLine]  INNER JOIN dbo.DespatchProductSummary ON [dbo].[DespatchProductSummaryChargeLine].[DespatchProductSummaryId] = dbo.DespatchProductSummary.[DespatchProductSummaryId] INNER JOIN dbo.DespatchProductSummaryChargeType ON [dbo].[DespatchProductSummaryChargeLine].[DespatchProductSummaryChargeTypeId] = dbo.DespatchProductSummaryChargeType.[DespatchProductSummaryChargeTypeId] INNER JOIN dbo.SundryCostType ON [dbo].[DespatchProductSummaryChargeLine].[SundryCostTypeId] = dbo.SundryCostType.[SundryCostTypeId]"
                groupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Remote and web clients pass the request to DalvaVanProvider. Locally there are no named
    ''' fetches, so every fetchName throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Dim result As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.WebClient
                result = mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Remote and web clients forward the call to DalvaVanProvider. Locally every methodName is
    ''' unsupported, so errmsg is filled in and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.WebClient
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
    ''' Forwards in the same way as the string overload, and locally every fetchName is unsupported.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RemoteClient, ISystemArguments.ClientTypeIndex.WebClient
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
    ''' Passes Nothing as the filter, unlike FetchList, which swaps Nothing for a new
    ''' FilterArguments. What Nothing selects is then left to CreateCommand.
    ''' </summary>
    Public Function ListAsDespatchProductSummaryChargeLines() As List(Of DespatchProductSummaryChargeLine)
        Return ListAsDespatchProductSummaryChargeLines(Nothing)
    End Function

    Private Function ListAsDespatchProductSummaryChargeLines(ByVal filterArgs As IFilterArguments) As List(Of DespatchProductSummaryChargeLine)
        Dim list As New List(Of DespatchProductSummaryChargeLine)
        Dim table As DataTable
        Dim item As DespatchProductSummaryChargeLine
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty

        Using listCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, listCommand)
        End Using

        For Each row As DataRow In table.Rows
            item = New DespatchProductSummaryChargeLine(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next

        Return list
    End Function

    ''' <summary>
    ''' Rows come from the base FetchListWithProperties as a DataTable restricted to propertyList,
    ''' and each row becomes an instance via OpenRecordByDataRow.
    ''' </summary>
    Public Function ListAsDespatchProductSummaryChargeLinesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of DespatchProductSummaryChargeLine)
        Dim list As New List(Of DespatchProductSummaryChargeLine)
        Dim table As DataTable = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim item As DespatchProductSummaryChargeLine

        For Each row As DataRow In table.Rows
            item = New DespatchProductSummaryChargeLine(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next

        Return list
    End Function

    ''' <summary>
    ''' Selects the lines of one parent whose DeletedDate is on or after deletedDate. The same
    ''' two-filter steps repeat below for the other result shapes and for the charge type and sundry
    ''' cost type keys.
    ''' </summary>
    Public Function DespatchProductSummaryChargeLinesByDespatchProductSummaryId(ByVal value As Long, ByVal deletedDate As Date) As IQueryable(Of DespatchProductSummaryChargeLine)
        Dim filterArgs As New FilterArguments
        ' The indexer argument is the comparison operator, so this sets a DeletedDate >=
        ' deletedDate filter in place of the default "=".
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchProductSummaryId = value
        Return DespatchProductSummaryChargeLines(filterArgs)
    End Function

    Public Function ListAsDataTableByDespatchProductSummaryId(ByVal value As Long, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchProductSummaryId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDespatchProductSummaryChargeLinesByDespatchProductSummaryId(ByVal value As Long, ByVal deletedDate As Date) As List(Of DespatchProductSummaryChargeLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchProductSummaryId = value
        Return ListAsDespatchProductSummaryChargeLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByDespatchProductSummaryId(ByVal value As Long, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchProductSummaryId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function DespatchProductSummaryChargeLinesByDespatchProductSummaryChargeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DespatchProductSummaryChargeLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchProductSummaryChargeTypeId = value
        Return DespatchProductSummaryChargeLines(filterArgs)
    End Function

    Public Function ListAsDataTableByDespatchProductSummaryChargeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchProductSummaryChargeTypeId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDespatchProductSummaryChargeLinesByDespatchProductSummaryChargeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DespatchProductSummaryChargeLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchProductSummaryChargeTypeId = value
        Return ListAsDespatchProductSummaryChargeLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByDespatchProductSummaryChargeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchProductSummaryChargeTypeId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function DespatchProductSummaryChargeLinesBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of DespatchProductSummaryChargeLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId = value
        Return DespatchProductSummaryChargeLines(filterArgs)
    End Function

    Public Function ListAsDataTableBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDespatchProductSummaryChargeLinesBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of DespatchProductSummaryChargeLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId = value
        Return ListAsDespatchProductSummaryChargeLines(filterArgs)
    End Function

    Public Function FetchListForComboControlBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The by-deleted-date variants use only the "&gt;=" date filter, with no foreign key.
    ''' </summary>
    Public Function DespatchProductSummaryChargeLinesByDeletedDate(ByVal value As Date) As IQueryable(Of DespatchProductSummaryChargeLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return DespatchProductSummaryChargeLines(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsDespatchProductSummaryChargeLinesByDeletedDate(ByVal value As Date) As List(Of DespatchProductSummaryChargeLine)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDespatchProductSummaryChargeLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts rather than loads, through the base RecordCount, using the same parent and
    ''' DeletedDate &gt;= filters as the list helpers above.
    ''' </summary>
    Public Function RecordCountByDespatchProductSummaryId(ByVal value As Long, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchProductSummaryId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDespatchProductSummaryChargeTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchProductSummaryChargeTypeId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Class Filter Arguments"

    ''' <summary>
    ''' A typed wrapper over BaseFilterArguments. Each property reads or sets one column filter
    ''' keyed by TABLE_NAME and column name, with an optional operator argument that defaults to
    ''' "=". Unset integer and decimal filters read back as 0, and unset dates and the timestamp as
    ''' Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


#Region "Fields"
        ''' <summary>
        ''' For example, setting Id("&gt;") = 100 stores a filter for
        ''' DespatchProductSummaryChargeLineId &gt; 100, typed as Int64.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Long
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchProductSummaryChargeLineId", 0)
            End Get
            Set(ByVal Value As Long)
                SetFilter(TABLE_NAME, "DespatchProductSummaryChargeLineId", System.Data.DbType.Int64, Value, arithOperator)
            End Set
        End Property
        Public Property DespatchProductSummaryId(Optional ByVal arithOperator As String = "=") As Long
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchProductSummaryId", 0)
            End Get
            Set(ByVal Value As Long)
                SetFilter(TABLE_NAME, "DespatchProductSummaryId", System.Data.DbType.Int64, Value, arithOperator)
            End Set
        End Property
        Public Property DespatchProductSummaryChargeTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchProductSummaryChargeTypeId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "DespatchProductSummaryChargeTypeId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SundryCostTypeId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "SundryCostTypeId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property TotalCost(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TotalCost", 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "TotalCost", System.Data.DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on DeletedDate through the base SetDateRange instead of a
        ''' single-operator filter.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, Value, arithOperator)
            End Set
        End Property
        Public Property OriginalCost(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "OriginalCost", 0)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, "OriginalCost", System.Data.DbType.Decimal, Value, arithOperator)
            End Set
        End Property
        Public Property CostLineParentId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CostLineParentId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "CostLineParentId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Every new filter starts with the default deleted-date parameter registered for
        ''' TABLE_NAME and the DeletedDate column.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class
#End Region

#Region "Fieldnames"

    ''' <summary>
    ''' This class is for intellisense
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FieldNames
        Public Const Id As String = "DespatchProductSummaryChargeLineId"
        Public Const DespatchProductSummaryChargeLineId As String = "DespatchProductSummaryChargeLineId"
        Public Const DespatchProductSummaryId As String = "DespatchProductSummaryId"
        Public Const DespatchProductSummaryChargeTypeId As String = "DespatchProductSummaryChargeTypeId"
        Public Const SundryCostTypeId As String = "SundryCostTypeId"
        Public Const TotalCost As String = "TotalCost"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OriginalCost As String = "OriginalCost"
        Public Const CostLineParentId As String = "CostLineParentId"

        ''' <summary>
        ''' Column order here matches ToArray and the columns built in mDataTableInit.
        ''' GetOpenRecordSelect and the list methods all read through this one statement, so a
        ''' column added to the table is only loaded once it appears here.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchProductSummaryChargeLineId, DespatchProductSummaryId, DespatchProductSummaryChargeTypeId, SundryCostTypeId, TotalCost, DeletedDate, CreatedDateTime, ConcurTimeStamp, OriginalCost, CostLineParentId FROM [dbo].[DespatchProductSummaryChargeLine]"

        ''' <summary>
        ''' Feeds GetFieldNames and InitDataRow, and holds the same ten columns as OpenRecordSelect.
        ''' </summary>
        Public Shared Function ToArray() As String()

            Return New String() {"DespatchProductSummaryChargeLineId", "DespatchProductSummaryId", DespatchProductSummaryChargeTypeId, SundryCostTypeId, TotalCost, DeletedDate, CreatedDateTime, ConcurTimeStamp, OriginalCost, CostLineParentId}
        End Function
    End Class

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The four constructors differ only in which of system arguments and transaction the base
    ''' receives. Related records and list items are built with both, so they work inside this
    ''' object's transaction.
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
    ''' Overrides the shared construction step. After the base setup, it sets the display name used
    ''' in error messages and turns on deleted-date handling for this class.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
#End Region

#Region "ORM Support Functions"

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Exposes the row as a dictionary. Setting it creates a row if none exists, copies the values
    ''' in, then rebuilds state from them: OldId takes the incoming id, mbIsNew is True only for id
    ''' 0, and RecordIsDeleted follows DeletedDate. A dictionary carrying id 15 is therefore saved
    ''' as an update of row 15.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CLng(mDataRow("DespatchProductSummaryChargeLineId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory row layout. Defaults give new rows id 0 as the new-record marker, zero
    ''' ids and costs, SundryCostTypeId -1 and EmptyDateValue for DeletedDate. CreatedDateTime has
    ''' no default, so it starts as DBNull until AddNew stamps it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        ' create the columns for this record

        With mDataTable
            Dim aColumn As DataColumn

            ' the ID column
            aColumn = New DataColumn("DespatchProductSummaryChargeLineId", GetType(Long))
            aColumn.DefaultValue = 0   ' so we can find out whether the record is new or not.
            .Columns.Add(aColumn)

            ' Fields
            aColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Long))
            aColumn.DefaultValue = 0
            .Columns.Add(aColumn)
            aColumn = New DataColumn("DespatchProductSummaryChargeTypeId", GetType(Integer))
            aColumn.DefaultValue = 0
            .Columns.Add(aColumn)
            aColumn = New DataColumn("SundryCostTypeId", GetType(Integer))
            ' The SundryCostType property treats -1 as having no related record and returns a
            ' blank AddNew instance for it.
            aColumn.DefaultValue = -1
            .Columns.Add(aColumn)
            aColumn = New DataColumn("TotalCost", GetType(Decimal))
            aColumn.DefaultValue = 0
            .Columns.Add(aColumn)
            aColumn = New DataColumn("DeletedDate", GetType(Date))
            aColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(aColumn)
            aColumn = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(aColumn)
            aColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            aColumn.DefaultValue = Nothing
            .Columns.Add(aColumn)
            aColumn = New DataColumn("OriginalCost", GetType(Decimal))
            aColumn.DefaultValue = 0
            .Columns.Add(aColumn)
            aColumn = New DataColumn("CostLineParentId", GetType(Integer))
            aColumn.DefaultValue = 0
            .Columns.Add(aColumn)
        End With

    End Sub


#End Region


End Class
