' Maps one row of the [dbo].[InwardReceiptCharacteristic] table onto a business object whose
' values live in mDataRow, a DataRow shaped by mDataTableInit. Most operations branch on
' mSysArgs.ClientType: Local and ExternalApply clients hand the work to DalvaVanProvider, while
' every other client builds SQL here and runs it through the Torvovia.Core.Data helpers. The
' nested FilterArguments class collects table, column, operator and value entries.
' CreateWhereFromArrayList and CreateCommand turn those entries into WHERE text, and opening,
' existence checks, counts, lists and deletes all use them. mbIsNew and OldId are set by AddNew,
' Clone, RecordData and a successful save, and they decide whether SaveRecord inserts or updates
' and which row an UPDATE targets. ConcurTimeStamp is read back after each write so the next
' update can check that the row has not changed since.
Option Strict On

Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()> _
Public Class InwardReceiptCharacteristic

    Inherits Torvovia.Core.BaseBusinessClass

    ''' <summary>
    ''' This single column name serves as the display member, the find member, the validation error
    ''' key and the description filter column. FieldNames.InwardReceiptCharacteristicDescription
    ''' aliases it, so both spellings name the same column.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "InwardReceiptCharacteristicDescription"
    Public Const ClassNameToText = "Inward Receipt Characteristic"
    ''' <summary>
    ''' The name is bracketed and schema-qualified because it is both the table key for filter
    ''' entries and text spliced directly into the SQL built by FetchList and
    ''' FetchListForComboControl, so it must stay valid T-SQL.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[InwardReceiptCharacteristic]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase files this message under the ConcurTimeStamp key when
    ''' IsTimeStampCurrent reports that the stored row version no longer matches the loaded one.
    ''' </summary>
    Const ConcurrencyErrorMessage = "This record has been modified by another user."
    ''' <summary>
    ''' This is the default query for ListAsDataTable when OptionalStringArgument is empty. The
    ''' spaced alias becomes the list's column header. CreateCommand receives this text together
    ''' with the filter's WHERE text and LIST_SQL_ORDER_BY, which carries its own leading space.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT InwardReceiptCharacteristicId, InwardReceiptCharacteristicDescription As [Inward Receipt Characteristic Description] FROM [dbo].[InwardReceiptCharacteristic]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InwardReceiptCharacteristicDescription"
    'Primary Key = "InwardReceiptCharacteristicId"
    'DeletedDate Field exists

    '*******************************************************************************************************
    ' FilterArguments Begin
    '*******************************************************************************************************
    Public Class FilterArguments : Inherits BaseFilterArguments

        ''' <summary>
        ''' A new instance starts with a default DeletedDate entry registered through the base
        ''' class. Callers that run ClearFilterParameters before adding their own entries drop that
        ''' default. DeleteAllRecords, the DeletedDate helper methods and the list methods that pass
        ''' a fresh instance keep it.
        ''' </summary>
        Public Sub New()
            Call AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' arithOperator is an argument of a parameterised property, so `.Id("&lt;&gt;") = 5`
        ''' stores the entry InwardReceiptCharacteristicId &lt;&gt; 5. The getter never passes the
        ''' operator on: it returns whatever value is stored for the column, or 0 when none is set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.InwardReceiptCharacteristicId, 0)
            End Get
            Set(ByVal Value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.InwardReceiptCharacteristicId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property InwardReceiptCharacteristicDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns an empty string when no description entry has been set.
                Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                ' The filter binds the description as DbType.AnsiString. Equality filters match
                ' text exactly as stored, and stored text has been trimmed by the property setter.
                Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns Date.MinValue when no DeletedDate entry exists. The DeletedDate helper
                ' methods near the end of the class set this property with the ">=" operator.
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Registers a from/to pair on DeletedDate through the base SetDateRange instead of the
        ''' single operator entry that the property stores.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                Me.SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            Me.SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' IsTimeStampCurrent pairs this entry with Id so that a lookup succeeds only while
                ' the stored row version still equals the one loaded into this object.
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                Me.SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

    End Class
    '*******************************************************************************************************
    ' FilterArguments End - 13/08/2020 13:36:15
    '*******************************************************************************************************


    '*******************************************************************************************************
    ' FieldNames Begin - NEVER MODIFY THRU LINE
    '*******************************************************************************************************
    Public Class FieldNames
        ''' <summary>
        ''' Id is an alias, so code that filters or keys on FieldNames.Id reaches the same key
        ''' column as InwardReceiptCharacteristicId.
        ''' </summary>
        Public Const Id As String = FieldNames.InwardReceiptCharacteristicId
        Public Const InwardReceiptCharacteristicId As String = "InwardReceiptCharacteristicId"
        Public Const InwardReceiptCharacteristicDescription As String = DISPLAY_FIELDNAME 'Column holding display value
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Returned by GetOpenRecordSelect for the base open logic. It lists the same five columns
        ''' in the same order as ToArray and mDataTableInit, so a new column has to be added to all
        ''' three and to the insert and update SQL.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  InwardReceiptCharacteristicId, InwardReceiptCharacteristicDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardReceiptCharacteristic]"

        ''' <summary>
        ''' InitDataRow and GetFieldNames both read this array, so it defines which columns are
        ''' copied between rows and reported to the base class.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FieldNames.InwardReceiptCharacteristicId, FieldNames.InwardReceiptCharacteristicDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function

    End Class
    '*******************************************************************************************************
    ' FieldNames End - 13/08/2020 13:36:15
    '*******************************************************************************************************


#Region "Overrides"

    ''' <summary>
    ''' The base class calls this factory whenever it needs an empty, typed filter, so the returned
    ''' instance carries the constructor's DeletedDate default.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a member name from a filter expression into its column. Under VB's default binary
    ''' string comparison the match is case-sensitive, so a member named Id rather than ID falls
    ''' through. Any name not listed, for example "Foo", raises NotSupportedException with that name
    ''' in its message.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return InwardReceiptCharacteristic.FieldNames.InwardReceiptCharacteristicId
            Case "InwardReceiptCharacteristicDescription"
                Return InwardReceiptCharacteristic.DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return InwardReceiptCharacteristic.FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return InwardReceiptCharacteristic.FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return InwardReceiptCharacteristic.FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            ' False switches this class out of the base class's generic UI handling.
            Return False
        End Get
    End Property


    Public Overrides Function ToString() As String
        ' List and combo items that show the object through ToString display the same text as
        ' UniqueDescription.
        Return Me.UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            'Return a *unique* description for this record, gets used as child text in a tree list
            'An appropriate procedure here would be to concatenate any key reference fields.

            'By adopting the following approach the primary description appears first
            'followed by any "reference suffix" appended.
            'For maximum support with the DatabaseFindForm in retrieving the best matches
            'you also need to ensure that the Primary Sort Field for the FetchList stored
            'procedure also adopts the same convention.
            Dim uniqueDescr As New System.Text.StringBuilder()
            If uniqueDescr.Length > 0 Then uniqueDescr.Append(", ")
            ' The result is exactly the description. For example, a record described "Bruised"
            ' yields "Bruised". Any reference suffix should be appended after this line so that
            ' the description still comes first, as the note above asks.
            uniqueDescr.Append(Me.InwardReceiptCharacteristicDescription)
            Return uniqueDescr.ToString()
        End Get
    End Property


    Public Overrides ReadOnly Property FindMember() As String
        'Typically the Primary alphanumeric search field in this data object
        Get
            ' The description column is the column the find feature searches.
            Return DISPLAY_FIELDNAME
        End Get
    End Property


    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.InwardReceiptCharacteristicId
        End Get
    End Property

    ''' <summary>
    ''' ValueMember and DisplayMember give bound controls the key column to store and the
    ''' description column to show.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return InwardReceiptCharacteristic.FieldNames.InwardReceiptCharacteristicId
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
            ' Passes straight through to the base value; no extra state of this class takes part
            ' in it.
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as the boxed Integer 0. New rows already hold 0 through the
            ' column default, so callers see 0 both for unsaved rows and for rows whose key was
            ' cleared.
            If IsDBNull(mDataRow(FieldNames.InwardReceiptCharacteristicId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.InwardReceiptCharacteristicId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both written as DBNull.Value, which the getter then reports
            ' as 0. Any other value is stored unconverted into the Integer column.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.InwardReceiptCharacteristicId) = DBNull.Value
            Else
                mDataRow(FieldNames.InwardReceiptCharacteristicId) = Value
            End If
        End Set
    End Property

#End Region

#Region " Properties "

    'Auto-generated field lengths = Description length is 100
    <System.ComponentModel.DisplayName("Description"), RadPropertyKey(TABLE_NAME, FieldNames.InwardReceiptCharacteristicDescription), System.ComponentModel.DataAnnotations.StringLength(100), System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>  _
    Public Property InwardReceiptCharacteristicDescription() As String
        Get
            ' A DBNull here would fail the String cast. Rows from AddNew avoid that because the
            ' column default set in mDataTableInit is an empty string.
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal Value As String)
            ' VB's Trim turns Nothing into an empty string and strips outer spaces. For example, "
            ' Wet  " is stored as "Wet", and "   " is stored as "", which ValidateRecord then
            ' rejects. The duplicate check in ValidateRecordUsingDatabase therefore compares
            ' trimmed text.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <System.ComponentModel.DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>  _
    Public Property DeletedDate() As Date
        Get
           ' Nothing checks for DBNull here, so the DeletedDate column needs a value. AddNew and
           ' the column default both supply EmptyDateValue.
           Return CType(mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(ByVal Value As Date)
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue 'Allows zero length date to be assigned and tidied up here
            ' RecordIsDeleted follows the value assigned: any date other than EmptyDateValue marks
            ' the object deleted, and assigning EmptyDateValue, as ReActivateRecord does, clears
            ' the mark.
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <System.ComponentModel.DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>  _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so it stays DBNull until AddNew stamps the local clock or
            ' loaded data fills it; DBNull reads as the default Date. The insert SQL does not list
            ' this column, so the value from AddNew is not written by this class.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
               Return Nothing
            Else
               Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
            End If
        End Get
    End Property


    <System.ComponentModel.DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>  _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A DBNull version reads as Nothing. The update path sends whatever this getter
            ' returns as the input half of the @ConcurTimeStamp parameter.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
               Return Nothing
            Else
               Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property


#End Region

#Region " Create/Init/Clone/Open "


    ''' <summary>
    ''' Resets the state flags, replaces the row with a fresh one and then sets the row defaults.
    ''' The key keeps its column default of 0, and OldId 0 matches it. DeletedDate starts as
    ''' EmptyDateValue, so the record does not count as deleted.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub


    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.InwardReceiptCharacteristicId) = 0
    End Sub


    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull key yields False without querying. Nothing converts to 0 through CType and is
        ' looked up as Id 0.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments()
        With filterArgs
            ' The entries are cleared before Id is set, so the constructor's DeletedDate default
            ' is not part of this key lookup.
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With
        Return RecordExists(filterArgs)
    End Function


    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance is built only to get a DataRow shaped by its mDataTableInit. The
        ' base overload then copies the columns named in FieldNames.ToArray between that row and
        ' the ByRef row.
        Dim dataTableTemp As DataTable = New InwardReceiptCharacteristic(mSysArgs, mDbTransaction).mDataTable
        Dim dataRowTemp As DataRow = dataTableTemp.NewRow
        InitDataRow(dataRow, dataRowTemp, FieldNames.ToArray)
    End Sub


    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Fixes the base generic lookup to Integer, the key type of this table.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt turns Nothing into 0, which takes the failure branch. A numeric string such as "12"
        ' opens Id 12. A DBNull value makes CInt throw InvalidCastException before any query runs.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With
            ' The lookup goes through the same path as any filter-based open, with the cleared
            ' filter holding only the key.
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function


    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function


    ''' <summary>
    ''' Matches the description with the default "=" operator on a cleared filter. This method does
    ''' not trim its argument, so callers should pass text trimmed the way the property setter
    ''' stores it.
    ''' </summary>
    Public Function OpenRecordByInwardReceiptCharacteristicDescription(ByVal inwardReceiptCharacteristicDescription As String) As IMethodResult
        Dim filterArgs As New InwardReceiptCharacteristic.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .InwardReceiptCharacteristicDescription = inwardReceiptCharacteristicDescription
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same cleared, exact-match filter as
    ''' OpenRecordByInwardReceiptCharacteristicDescription, but only tests for a row instead of
    ''' loading it.
    ''' </summary>
    Public Function RecordExistsForInwardReceiptCharacteristicDescription(ByVal inwardReceiptCharacteristicDescription As String) As Boolean
        Dim filterArgs As New InwardReceiptCharacteristic.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .InwardReceiptCharacteristicDescription = inwardReceiptCharacteristicDescription
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region " Save "

    Public Overrides Function SaveRecord() As IMethodResult
        ' Delegates to the base implementation with no extra handling in this class.
        Return MyBase.SaveRecord()
    End Function


    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim saveResult As IMethodResult = New MethodResult
        Dim saveAction As IObjectEvents.zalbeRexAction

        ' The action is fixed before saving, from mbIsNew. The audit and the broadcast therefore
        ' report Insert or Update correctly even though mbIsNew is cleared later in the same call.
        If mbIsNew Then
            saveAction = IObjectEvents.zalbeRexAction.Insert
        Else
            saveAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Local and ExternalApply clients hand the whole save to DalvaVanProvider. The validation,
        ' concurrency and audit steps in the other branch do not run here for them.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.ExternalApply
                Dim result As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    ' For these client types the broadcast is sent only when the provider reports
                    ' success, and the result status is then True.
                    If broadCastEvents Then Call Broadcast(saveAction, Me.ID)
                    result.Result = IMethodResult.MethodResultStatus.True
                Else
                    result.Result = IMethodResult.MethodResultStatus.False
                End If
                Return result
            Case Else
                ' Cleared at the start of each save so that a flag left over from an earlier
                ' concurrency miss does not carry into this attempt.
                ReOpenRequired = False
                'Always validate record before SaveRecord
                Dim validationErrors As List(Of IValidateRecordResult) = Me.ValidateRecord()
                ' The database checks append to the same list that ValidateRecord filled. Any
                ' error from either source returns before a command is built, so nothing is
                ' written.
                Me.ValidateRecordUsingDatabase(validationErrors)
                If validationErrors.Count > 0 Then
                    Return New MethodResult(validationErrors)
                ElseIf Not Me.HasChanges() Then
                    ' With no pending changes the method reports success without writing. No audit
                    ' record is made and no broadcast is sent.
                    Return New MethodResult(IMethodResult.MethodResultStatus.True)
                Else
                    Try
                        Dim myDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' A zero row count means the UPDATE's WHERE clause matched nothing: the
                        ' row is gone, or its ConcurTimeStamp no longer equals the loaded one. The
                        ' SELECT assignments in the batch do not add to the count.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                            'This can indicate that the record has been edited by another user - 
                            'Unable to automatically resolve so signal this condition and reopen 
                            'the record at form level if user opts to continue.
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.NotFound)
                        End If

                        If mbIsNew Then
                            ' Only inserts read ReturnId; the insert batch fills it from
                            ' SCOPE_IDENTITY. On an update ReturnId just echoes WhereId, so the
                            ' key is left as it is.
                            mDataRow(FieldNames.InwardReceiptCharacteristicId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        End If

                        ' The new row version returned by the batch is stored, so the next
                        ' update's WHERE clause compares against the version just written.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then _
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
                        'Save Audit Record
                        Call SaveRecordAudit(saveAction)
                        ' AcceptChanges runs after SaveRecordAudit, so the row still carries its
                        ' pending changes while the audit record is made.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then Call Broadcast(saveAction, Me.ID)

                        ' OldId follows the saved key, so later updates bind WhereId to it.
                        ' Clearing mbIsNew makes the next save an update.
                        Me.OldId = ID
                        mbIsNew = False

                        saveResult.Result = IMethodResult.MethodResultStatus.True
                    Catch ex As Exception
                        ' If an exception reaches here before the state updates, mbIsNew and OldId
                        ' keep their earlier values, so another call repeats the same insert or
                        ' update.
                        saveResult = New MethodResult("Error Saving Inward Receipt Characteristic", ex)
                    End Try

                    'Return success/failure result
                    Return saveResult
                End If
        End Select

    End Function


    ''' <summary>
    ''' For non-provider clients this handles checked values first and unchecked values second. The
    ''' first failing save or delete is returned at once, and work already done in earlier
    ''' iterations is not undone.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case Me.mSysArgs.ClientType
            ' For these client types DalvaVanProvider handles the whole checked-list save.
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.ExternalApply
                Dim result As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.True
                Else
                    result.Result = IMethodResult.MethodResultStatus.False
                End If
                Return result
            Case Else
                Dim iParentId As Integer = CType(parentId, Integer)
                Dim filterArgs As New FilterArguments

                Dim iRowCount As Integer
                With filterArgs
                    For iRowCount = 0 To checkedValues.Length - 1
                        Dim iValue As Integer = CType(checkedValues(iRowCount), Integer)
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            Call AddNew()
                            Dim saveResult As IMethodResult = Me.SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.True Then
                                Return saveResult
                            End If
                        End If
                    Next
                    ' Each unchecked value is cast to Integer and looked up by Id alone. If a row
                    ' matches, EnforceDelete is set to True on this instance and the filter-based
                    ' delete runs. EnforceDelete stays True after the loop ends.
                    For iRowCount = 0 To unCheckedValues.Length - 1
                        Dim iValue As Integer = CType(unCheckedValues(iRowCount), Integer)
                        .ClearFilterParameters()
                        .Id = iValue
                        If RecordExists(filterArgs) Then
                            Me.EnforceDelete = True
                            Dim deleteResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.True Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With
                ' Success is reported only after both loops finish without an early return.
                Return New MethodResult(IMethodResult.MethodResultStatus.True)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand
        ' The insert or update text is chosen from mbIsNew, while bIsInsert only sets the
        ' direction of the timestamp parameter. SaveRecord passes mbIsNew as bIsInsert, so the two
        ' always agree on that path.
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        Call Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sqlCommand As New System.Text.StringBuilder
        ' Only the description and DeletedDate are inserted; the key, CreatedDateTime and
        ' ConcurTimeStamp are left for the database to fill. The trailing SELECT uses
        ' SCOPE_IDENTITY to read back both the new key and its row version in the same batch,
        ' which requires the key column to be an identity column.
        sqlCommand.Append("INSERT INTO [dbo].[InwardReceiptCharacteristic](")
        sqlCommand.Append(DISPLAY_FIELDNAME)
        sqlCommand.Append(", DeletedDate")
        sqlCommand.Append(") VALUES(")
        sqlCommand.Append(" @InwardReceiptCharacteristicDescription")
        sqlCommand.Append(", @DeletedDate")
        sqlCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardReceiptCharacteristic] WHERE InwardReceiptCharacteristicId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sqlCommand.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sqlCommand As New System.Text.StringBuilder
        sqlCommand.Append("UPDATE [dbo].[InwardReceiptCharacteristic] SET ")
        ' The base class supplies the SET list. WhereId is bound to OldId rather than ID, so
        ' editing the key in the row does not change which row is updated. Pairing the key with
        ' the loaded ConcurTimeStamp is what makes a stale edit affect zero rows.
        sqlCommand.Append(Me.SaveRecordUpdateSQLGet())
        sqlCommand.Append(" WHERE InwardReceiptCharacteristicId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sqlCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InwardReceiptCharacteristic] WHERE InwardReceiptCharacteristicId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sqlCommand.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function


    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' The parameter names are the column names, and they must match the
        ' @InwardReceiptCharacteristicDescription and @DeletedDate placeholders in the insert text
        ' and in the base SET list.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, InwardReceiptCharacteristicDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' The direct cast to SqlCommand ties this method to the SQL Server client. Any other
        ' DbCommand type throws InvalidCastException.
        Dim timeStampParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            ' On update the loaded version goes into the WHERE comparison and the refreshed
            ' version comes back through the same parameter.
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = ConcurTimeStamp
        End If
        ' Both the insert and update texts assign @ReturnId, so the output parameter is always
        ' added. SaveRecord reads it only for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only emptiness is checked here, and whitespace-only input is already empty after the
    ''' setter's Trim. The 100-character StringLength attribute is not enforced in this method.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim results As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(InwardReceiptCharacteristicDescription) Then results.Add(New ValidateRecordResult(InwardReceiptCharacteristic.DISPLAY_FIELDNAME, "Description must be specified."))
        Return results
    End Function

    ''' <summary>
    ''' Counts other rows with the same description, excluding this record's own key. For example,
    ''' editing Id 7 to "Wet" while Id 3 holds "Wet" gives a count of 1 and an error. A new record
    ''' has ID 0, so every matching row counts against it.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .InwardReceiptCharacteristicDescription = Me.InwardReceiptCharacteristicDescription
            ' The "<>" operator form of the parameterised Id property stores an inequality entry.
            ' ID reads DBNull as 0, so CInt does not fail here.
            .Id("<>") = CInt(ID)
            If Me.RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(InwardReceiptCharacteristic.DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End With

        ' The version check runs after the duplicate check and appends to the same list, so both
        ' problems can be reported together.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(InwardReceiptCharacteristic.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' Builds a filter of the key this object was loaded under (OldId) plus the row version
        ' held in the row, and lets the base overload decide whether a row still matches both.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With

    End Function

#End Region

#Region " Delete "

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals compares against a boxed Integer 0, so this guard matches only when value is an
        ' Integer zero.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where InwardReceiptCharacteristicId has not been specified.")
        Else
            Select Case Me.mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.ExternalApply
                    Dim result As IMethodResult = New MethodResult
                    ' Only these client types pass EnforceDelete on to the provider; the provider
                    ' decides the outcome and fills the error message.
                    If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        result.Result = IMethodResult.MethodResultStatus.True
                    Else
                        result.Result = IMethodResult.MethodResultStatus.False
                    End If
                    Return result
                Case Else
                    Dim deleteResult As IMethodResult
                    Try
                        'get root object
                        deleteResult = OpenRecord(value)

                        ' After a successful open, a record whose DeletedDate is earlier than the
                        ' server date returns success without deleting anything, unless
                        ' EnforceDelete is set. The server date is read inside the current
                        ' transaction.
                        If deleteResult.Result = IMethodResult.MethodResultStatus.True AndAlso DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                            'Already deleted, fail silently
                            Return New MethodResult(IMethodResult.MethodResultStatus.True)
                        ElseIf deleteResult.Result <> IMethodResult.MethodResultStatus.True Then
                            Return deleteResult
                        Else
                            ' The DeleteRecordOK result is checked below before any delete runs.
                            deleteResult = DeleteRecordOK(value, True)
                        End If
                        If deleteResult.Result <> IMethodResult.MethodResultStatus.True Then
                            Return deleteResult
                        Else
                            'now delete all children
                            deleteResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                            ' Children are handled before the root row. A failure there returns
                            ' before the root delete command runs.
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.True Then
                                Return deleteResult
                            Else

                                'now delete root object
                                Dim filterArgs As New FilterArguments
                                With filterArgs
                                    .ClearFilterParameters()
                                    .Id = CInt(value)
                                    ' The base class builds the delete command from the key-only
                                    ' filter. The Using block disposes the command once it has
                                    ' run.
                                    Using myDbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                                        Call Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                                    End Using
                                    ' RecordIsDeleted is set after the command runs, then the
                                    ' audit record and finally the broadcast follow, in that
                                    ' order.
                                    Me.RecordIsDeleted = True
                                End With

                                'Save Audit Record
                                Call DeleteRecordAudit()

                                If broadCastEvents Then Call Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                                Return New MethodResult(IMethodResult.MethodResultStatus.True)
                            End If
                        End If
                    Catch ex As Exception
                        ' SqlExceptions with this Number get their message rebuilt by
                        ' CreateForeignKeyConstraintErrorMessage. Any other failure is wrapped
                        ' with its raw message.
                        If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        Else
                            Return New MethodResult("Error Deleting 'Inward Receipt Characteristic' Record: " & ex.Message, ex)
                        End If
                    End Try
            End Select
        End If

    End Function

    ''' <summary>
    ''' Only Local and ExternalApply clients consult DalvaVanProvider here. For other clients an
    ''' error message blocks the delete first, then ignoreWarnings allows it to go ahead, and
    ''' otherwise a warning blocks it.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Failed with no messages. The provider branch fills the messages,
        ' and the other branch only reads them.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.ExternalApply
            If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                result.Result = IMethodResult.MethodResultStatus.True
            Else
                result.Result = IMethodResult.MethodResultStatus.Failed
            End If

            Return result
            Case Else
                Dim recordDescr As String = Me.ClassNameAsWords

                ' The checks run in a fixed order: an error message returns the failed result,
                ' ignoreWarnings returns success, and a warning message returns the failed result.
                ' Only when no message is present does the method reach the success line below.
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.True)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.True

                Return result
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base overload is given a separate instance, built from mSysArgs alone, to work with
        ' for the listed ids.
        Return Me.DeleteRecordsByIds(New InwardReceiptCharacteristic(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter is not cleared, so the constructor's DeletedDate default is part of the
        ' delete selection.
        Dim filterArgs As New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' This class has no child tables, so success is always reported and DeleteRecord goes on to
    ''' delete the root row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            'with no children the system will silently exit
            Return New MethodResult(IMethodResult.MethodResultStatus.True)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Inward Receipt Characteristic", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

#End Region

#Region " ReActivate "

    ''' <summary>
    ''' Reactivation opens a separate instance so that this object's own row is left untouched. A
    ''' failed open or save throws InvalidOperationException carrying the result's error message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'undelete root records here when DeletedDate is held in its business Class
        If FieldNames.DeletedDate.Length = 0 Then
            'Same Result, accomodates coding convention for DeletedDate held in another DataObject
        Else
            Dim deletedRecord As New InwardReceiptCharacteristic(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = deletedRecord.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.True Then
                Throw New InvalidOperationException(result.ErrorMessage)
            End If

            'now get the deleted date again and jump it back 1 minutes - if you feel unhappy
            'enforcing this then hardcode it, but it is the best way to tie it in!
            Dim selectedDate As Date = deletedRecord.DeletedDate.AddMinutes(-1)

            deletedRecord.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            result = deletedRecord.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.True Then
                Throw New InvalidOperationException(result.ErrorMessage)
            Else
                Call ReActivateChildRecords(value, selectedDate)
            End If
        End If
    End Sub

    ''' <summary>
    ''' This class has no child records, so there is nothing to reactivate and the method does
    ''' nothing.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        're-activates records that were deleted at same time as root record.
    End Sub

#End Region

    Public Function InwardReceiptCharacteristics() As IQueryable(Of InwardReceiptCharacteristic)
        ' A fresh FilterArguments is passed, so the constructor's DeletedDate default applies to
        ' this list.
        Return InwardReceiptCharacteristics(New FilterArguments())
    End Function

    Private Function InwardReceiptCharacteristics(ByVal filterArgs As IFilterArguments) As IQueryable(Of InwardReceiptCharacteristic)

        Dim objList As New List(Of InwardReceiptCharacteristic)
        Dim dataTableTemp As DataTable
        Dim sqlQuery As String = "SELECT  InwardReceiptCharacteristicId, InwardReceiptCharacteristicDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardReceiptCharacteristic]"
        Dim sqlOrderBy As String = String.Empty
        ' No ORDER BY text is passed, so rows come back in whatever order the server returns them.
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sqlQuery, sqlOrderBy)
            dataTableTemp = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim objTemp As InwardReceiptCharacteristic

        Dim rowData As DataRow
        ' Each row becomes its own object sharing this instance's mSysArgs and transaction. The
        ' array is wrapped with AsQueryable, so LINQ over the result runs in memory on objects
        ' that are already loaded.
        For Each rowData In dataTableTemp.Rows
            objTemp = New InwardReceiptCharacteristic(mSysArgs, mDbTransaction)
            objTemp.OpenRecordByDataRow(rowData)
            objList.Add(objTemp)
        Next

        Return objList.ToArray().AsQueryable()
    End Function


    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New FilterArguments)
    End Function

#Region " Fetch List for DataTable "
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.ExternalApply
                ' For these client types the provider returns the whole table, and no SQL is built
                ' here.
                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else

                'Select "Fields To Return".
                Dim sqlQuery As String
                Dim sqlOrderBy As String
                Dim sqlGroupBy As String
                ' Only an empty OptionalStringArgument selects LIST_SQL; VB string comparison
                ' treats Nothing as equal to "", so Nothing also selects it. Any other text throws
                ' NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlQuery = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        'Implement user options here
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select


                'Return data to caller.
                Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                ' The WHERE text and the parameters both come from the same filter entries. The
                ' disposed command does not affect the returned DataTable.
                Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sqlQuery, sqlWhere, sqlOrderBy, sqlGroupBy)
                    Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select

    End Function
#End Region

#Region " Fetch List for Combo "
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments())
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlQuery As String
        Dim sqlRowsWhere As String
        Dim sqlRowsOrderBy As String
        Dim sqlGroupBy As String

        'Set the sql "Fields to Return".  Typically only ID and Description
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlRowsOrderBy = ""
                ' Combo rows have just two columns aliased [ID] and [Description], sorted
                ' ascending by description. The base overload executes the query with the WHERE
                ' text built below.
                sqlQuery = "SELECT  " & InwardReceiptCharacteristic.TABLE_NAME & "." & FieldNames.InwardReceiptCharacteristicId & " As [ID]"
                sqlQuery &= ", " & InwardReceiptCharacteristic.TABLE_NAME & "." & FieldNames.InwardReceiptCharacteristicDescription & " AS [Description] FROM " & InwardReceiptCharacteristic.TABLE_NAME
                sqlRowsOrderBy = " ORDER BY " & InwardReceiptCharacteristic.TABLE_NAME & "." & FieldNames.InwardReceiptCharacteristicDescription & " ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlRowsWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchListForComboControl(filterArgs, sqlQuery, sqlRowsWhere, sqlRowsOrderBy, sqlGroupBy)
    End Function
    'Default Find Control functionality, override as required for custom Find functionality
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        'Calls up Base Class to establish corresponding fieldnames
        Dim oldFieldNames() As String = {FieldNames.InwardReceiptCharacteristicDescription}
        ' The base class maps the description column name to the name used in the fetched table.
        ' IsRecordUniqueInDataTable then checks the row against the table on that column only.
        Dim newFieldNames() As String = MyBase.GetMappedFieldNames(oldFieldNames)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, newFieldNames)
    End Function

#End Region

#Region " FetchList = Broadcast Response to Remote Client "

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' An empty ordering string is passed, so only the ordering the base overload applies takes
        ' effect.
        Return Me.FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced with a fresh one, which carries the constructor's
        ' DeletedDate default.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sqlQuery As String
        Dim sqlRowsOrderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'Set the sql "Fields to Return".  Typically only ID and Description
                sqlQuery = "SELECT " & InwardReceiptCharacteristic.TABLE_NAME & "." & FieldNames.InwardReceiptCharacteristicId & " AS [ID], " & InwardReceiptCharacteristic.TABLE_NAME & "." & FieldNames.InwardReceiptCharacteristicDescription & " AS [Description], " & InwardReceiptCharacteristic.TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date], " & InwardReceiptCharacteristic.TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp] FROM " & InwardReceiptCharacteristic.TABLE_NAME & " "
                sqlRowsOrderBy = ""
            Case Else
                'Implement user options here
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlRowsWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchList(filterArgs, sqlQuery, sqlRowsWhere, orderBySql, sqlRowsOrderBy)
    End Function

#End Region

#Region " Dataset and Item Generic Operator Functions - Extend for Any Custom Web Service Functionality "

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.ExternalApply
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are defined for non-provider clients, so every name reaches the
                ' exception.
                Select Case fetchName
                    Case Else
                        'Application specific custom fetch functionality to be implemented here.
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.ExternalApply
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        ' No method names are defined for non-provider clients; every call sets
                        ' errmsg and returns False.
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Local, ISystemArguments.ClientTypeIndex.ExternalApply
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        ' As with the string overload, every call from a non-provider client fails
                        ' with a message naming the fetch and this type.
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region

#Region " Fetch List for BusinessObjects "

    Public Function ListAsInwardReceiptCharacteristics() As List(Of InwardReceiptCharacteristic)
        ' Nothing is passed rather than a new FilterArguments, so no DeletedDate default is
        ' registered for this call, unlike the public InwardReceiptCharacteristics method.
        Return Me.ListAsInwardReceiptCharacteristics(Nothing)
    End Function

    Private Function ListAsInwardReceiptCharacteristics(ByVal filterArgs As IFilterArguments) As List(Of InwardReceiptCharacteristic)

        Dim objList As New List(Of InwardReceiptCharacteristic)
        Dim dataTableTemp As DataTable
        Dim sqlQuery As String = "SELECT  InwardReceiptCharacteristicId, InwardReceiptCharacteristicDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InwardReceiptCharacteristic]"
        Dim sqlOrderBy As String = String.Empty

        'ALWAYS MAKE SURE THAT Me.mdb and not just mdb is used in the next line
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, Me.mDbTransaction, filterArgs, sqlQuery, sqlOrderBy)
            dataTableTemp = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        Dim objTemp As InwardReceiptCharacteristic

        Dim rowData As DataRow
        For Each rowData In dataTableTemp.Rows
            objTemp = New InwardReceiptCharacteristic(mSysArgs, mDbTransaction)
            objTemp.OpenRecordByDataRow(rowData)
            objList.Add(objTemp)
        Next

        Return objList
    End Function

    Public Function ListAsInwardReceiptCharacteristicsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of InwardReceiptCharacteristic)

        Dim objList As New List(Of InwardReceiptCharacteristic)
        Dim dataTableTemp As DataTable

        ' The base class chooses which columns are fetched from propertyList. The objects below
        ' are opened from rows that may carry only those columns.
        dataTableTemp = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        Dim objTemp As InwardReceiptCharacteristic

        Dim rowData As DataRow
        For Each rowData In dataTableTemp.Rows
            objTemp = New InwardReceiptCharacteristic(mSysArgs, mDbTransaction)
            objTemp.OpenRecordByDataRow(rowData)
            objList.Add(objTemp)
        Next

        Return objList
    End Function

#End Region

    ''' <summary>
    ''' Adds a DeletedDate &gt;= value entry on top of the constructor's default. The four
    ''' ByDeletedDate methods that follow build the same filter and differ only in the result shape
    ''' they return.
    ''' </summary>
    Public Function InwardReceiptCharacteristicsByDeletedDate(ByVal value As Date) As IQueryable(Of InwardReceiptCharacteristic)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return InwardReceiptCharacteristics(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsInwardReceiptCharacteristicsByDeletedDate(ByVal value As Date) As List(Of InwardReceiptCharacteristic)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsInwardReceiptCharacteristics(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        ' Counts with the same combined DeletedDate filter as the list helpers above.
        Return RecordCount(filterArgs)
    End Function


#Region " Constructors "

    ''' <summary>
    ''' Every constructor only chains to the matching base constructor. Per-class setup is left to
    ''' NewCommon, which this class overrides below.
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

    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' ClassNameAsWords feeds the wording of the delete messages. UsesDeletedDate tells the
        ' base class that this table carries a DeletedDate column.
        ClassNameAsWords = InwardReceiptCharacteristic.ClassNameToText
        UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " Instance Properties "

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' The row is converted to a dictionary that a remote caller can use to rebuild the
            ' object through the setter below.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            ' A missing row is created first so that values can be copied in. OldId and mbIsNew
            ' are then derived from the incoming key: for example, Id 12 gives OldId 12 and
            ' mbIsNew False, so the next save is an UPDATE with WhereId 12. A DBNull key makes the
            ' CInt throw.
            If mDataRow Is Nothing Then NewData()
            Call Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.InwardReceiptCharacteristicId)) = 0)
            Me.RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue) 'Not a business property so handled here
            'Don't think AcceptChanges is required here as DataRow is populated from a dictionary this method applies DataRowToRecordData
        End Set
    End Property

#End Region

#Region " mDataTable Initialisation "


    Enum InwardReceiptCharacteristicIndex
        Undefined = 0
        Grade = 1
        Variety = 2
        Supplier = 3
    End Enum

    ''' <summary>
    ''' The column defaults keep the getters working on new rows: key 0 marks a row as new, an empty
    ''' description survives the String cast, and DeletedDate starts as EmptyDateValue.
    ''' CreatedDateTime has no default and stays DBNull until it is set, which its getter allows
    ''' for.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        'Build DataTable
        mDataTable = New DataTable
        With mDataTable
            Dim IdColumn As DataColumn = New DataColumn(FieldNames.InwardReceiptCharacteristicId, GetType(Integer)) : IdColumn.DefaultValue = 0 : .Columns.Add(IdColumn)
            Dim InwardReceiptCharacteristicDescriptionColumn As DataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String)) : InwardReceiptCharacteristicDescriptionColumn.DefaultValue = "" : .Columns.Add(InwardReceiptCharacteristicDescriptionColumn)
            Dim DeletedDateColumn As DataColumn = New DataColumn(FieldNames.DeletedDate, GetType(Date)) : DeletedDateColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue : .Columns.Add(DeletedDateColumn)
            Dim CreatedDateTimeColumn As DataColumn = New DataColumn(FieldNames.CreatedDateTime, GetType(Date)) : .Columns.Add(CreatedDateTimeColumn)
            Dim ConcurTimeStampColumn As DataColumn = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) : ConcurTimeStampColumn.DefaultValue = Nothing : .Columns.Add(ConcurTimeStampColumn)
        End With

    End Sub

#End Region

End Class
