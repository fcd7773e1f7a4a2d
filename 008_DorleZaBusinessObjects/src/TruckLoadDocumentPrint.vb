' Maps one row of the TruckLoadDocumentPrint table onto an in-memory DataRow, mDataRow, and
' provides reading, saving, deleting, reactivating and listing for it. Every property reads or
' writes one column of mDataRow, whose columns and defaults mDataTableInit builds, while
' FieldNames and the nested FilterArguments supply the column names and conditions that the query
' methods hand to the Data helper. Most data methods branch on mSysArgs.ClientType: offline and
' online clients pass the whole object to the provider on mSysArgs, and other clients build and
' run SQL here. Saving on the SQL path runs ValidateRecord, then ValidateRecordUsingDatabase, then
' an INSERT or UPDATE whose output parameters write the new Id and ConcurTimeStamp back into the
' row. An update therefore matches only while OldId and ConcurTimeStamp still describe the row as
' it was loaded or last saved.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.CoolstoreMap
Imports DorleZa.Interfaces
Imports DorleZa.Models

''' <summary>
''' One row of [dbo].[TruckLoadDocumentPrint]. Values live in mDataRow, local clients talk to SQL
''' Server, and Offline and Online clients go through DalvaVanProvider.
''' </summary>
<DataContract()>
Public Class TruckLoadDocumentPrint
    Inherits BaseBusinessClass

#Region "Constants"

    'Merge-Ids (UNIQUEIDENTIFIER) begin ------- (Do not remove this line - used for merge compare)
    'Merge-Ids (UNIQUEIDENTIFIER) end --------- (Do not remove this line - used for merge compare)

    Public Enum TruckLoadDocumentIndex As Integer
        ''' <summary>
        ''' Undefined holds 0, the value an unset variable of this enum takes, and the other members
        ''' run from 1 to 16 without gaps.
        ''' </summary>
        Undefined = 0
        LocalConsignmentNote = 1
        ExportConsignmentNote = 2
        DeliveryDocket = 3
        SalesInvoice = 4
        PDLDeliveryDocket = 5
        FoodstuffsDeliveryDocket = 6
        BillofLading = 7
        DeclarationofConformity = 8
        Passing = 9
        OrderConfirmation = 10
        CarrierConfirmation = 11
        SaleConfirmation = 12
        PalletTags = 13
        PickTicket = 14
        TruckLoadManifest = 15
        TruckLoadReport = 16
    End Enum

    ''' <summary>
    ''' Used as the display, find and filter column for the description. GetPropertysFieldName also
    ''' matches it against a property name, so the property and the column must keep the same
    ''' spelling.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "TruckLoadDocumentPrintDescription"

    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, which DeleteRecordOK reads and which
    ''' DeleteRecord puts into its message when no Id is given.
    ''' </summary>
    Public Const ClassNameToText As String = "Truck Load Document Print"

#End Region

    ''' <summary>
    ''' Every FilterArguments property passes this name as the table key for its condition, and the
    ''' SQL strings below name the same table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[TruckLoadDocumentPrint]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this text against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' ListAsDataTable runs this with a WHERE clause built from the filter and LIST_SQL_ORDER_BY,
    ''' so the result has an Id column and a description column whose header contains spaces.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT TruckLoadDocumentPrintID, TruckLoadDocumentPrintDescription As [Truck Load Document Print Description] FROM [dbo].[TruckLoadDocumentPrint]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY TruckLoadDocumentPrintDescription"

#Region "FilterArguments"

    ''' <summary>
    ''' Each property stores or reads one condition keyed by table and column. The optional
    ''' arithOperator argument chooses the comparison, so .Id("&lt;&gt;") = 5 asks for
    ''' TruckLoadDocumentPrintID not equal to 5. The DbType given in each setter is the type the
    ''' value is passed as.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator; only the setters pass it on to SetFilter.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "TruckLoadDocumentPrintID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "TruckLoadDocumentPrintID", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property TruckLoadDocumentPrintDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from and to range on DeletedDate through the base class, instead of a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' IsTimeStampCurrent sets this together with Id to check whether the stored row version
        ''' still equals the one held in memory.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()

            ' Every new instance gets the base class's default DeletedDate condition. Methods here
            ' that need only their own conditions call ClearFilterParameters before setting
            ' anything.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub

    End Class
#End Region

#Region "ColumnNames"

    ''' <summary>
    ''' Column names for the table. Id repeats TruckLoadDocumentPrintId under the name the shared
    ''' data helpers look for.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "TruckLoadDocumentPrintID" 'Needed for common data helpers

        Public Const TruckLoadDocumentPrintId As String = "TruckLoadDocumentPrintID"
        Public Const TruckLoadDocumentPrintDescription As String = "TruckLoadDocumentPrintDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        'Merge-Fields begin -------- (Do not remove this line - used for merge compare)
        'Merge-Fields end ---------- (Do not remove this line - used for merge compare)

        'Method that returns the fields names in an array for the SELECT SQL
        Public Shared Function ToArray() As String()
            'Merge-Array begin ------- (Do not remove this line - used for merge compare)
            Return New String() {TruckLoadDocumentPrintId, TruckLoadDocumentPrintDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
            'Merge-Array end --------- (Do not remove this line - used for merge compare)
        End Function

        ''' <summary>
        ''' Lists the same columns in the same order as ToArray and has no WHERE clause. The
        ''' collection methods pass it with filterArgs to Data.CreateCommand, and
        ''' GetOpenRecordSelect returns it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TruckLoadDocumentPrintID, TruckLoadDocumentPrintDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[TruckLoadDocumentPrint]"


    End Class
#End Region

#Region "MethodsGeneric"

    ''' <summary>
    ''' Lets base-class code get the table-specific filter type without knowing this class.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    'Helper to get the field name to use in the filterargs. Allows properties to be renamed without breaking other code
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        ' Accepts only the names listed below. Any other member throws NotSupportedException, so a
        ' new property that filter expressions use needs its own Case here.
        Select Case m.Name
            Case "ID"
                Return FieldNames.TruckLoadDocumentPrintId
            Case DISPLAY_FIELDNAME 'Using Description - this is the unique display field
                Return FieldNames.TruckLoadDocumentPrintDescription
                'Merge-NamesSelect begin -------- (Do not remove this line - used for merge compare)
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
                'Merge-NamesSelect end ---------- (Do not remove this line - used for merge compare)
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "PropertiesGeneric"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Built from the description alone, so ToString and any list that shows the object display the
    ''' description text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim s As New StringBuilder
            If s.Length > 0 Then s.Append(", ")
            s.Append(Me.TruckLoadDocumentPrintDescription)
            Return s.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.TruckLoadDocumentPrintId
        End Get
    End Property

    ''' <summary>
    ''' Combo and list controls bind their value to the Id column and, through DisplayMember and
    ''' FindMember, their text and search to the description column.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.TruckLoadDocumentPrintId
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

    Public Overloads Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "PropertiesAndMethodsBusinessCode-Begin"

    ''' <summary>
    ''' Returns 0 when the column holds DBNull. Together with the column default of 0, a record that
    ''' has not been saved reads as Id 0, which OpenRecord and ValidateRecordUsingDatabase treat as
    ''' no record.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow(FieldNames.TruckLoadDocumentPrintId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.TruckLoadDocumentPrintId)
            End If
        End Get
        Set(value As Object)
            ' Nothing and DBNull are both stored as DBNull, and the getter then reports them as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.TruckLoadDocumentPrintId) = DBNull.Value
            Else
                mDataRow(FieldNames.TruckLoadDocumentPrintId) = value
            End If
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.TruckLoadDocumentPrintDescription)>
    <Required(ErrorMessage:="Description is required")>
    <StringLength(50)>
    <DisplayName("Description")>
    Public Property TruckLoadDocumentPrintDescription As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As String)
            ' Trim turns Nothing into an empty string, and "  Invoice  " is stored as "Invoice".
            ' The required check in ValidateRecord and the uniqueness query therefore both see the
            ' trimmed value.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    'Merge-Properties begin --- (Do not remove this line - used for merge compare)
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Deleted Date")>
    Public Property DeletedDate As DateTime
        Get
            ' A fresh row reads EmptyDateValue here, because that is the column default set in
            ' mDataTableInit.
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(value As DateTime)
            ' A Date compared with Nothing tests for Date.MinValue. Assigning Nothing or MinValue
            ' stores EmptyDateValue and clears RecordIsDeleted, and any other date marks the
            ' record as deleted.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Created Date Time")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' AddNew fills this column, but CreateInsertDbCommand does not write it, so the stored
            ' row's value does not come from here. On a DBNull column the getter returns Nothing,
            ' which is Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    <DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Holds the row version returned by the last load or save.
            ' SaveRecordDbCommandCreateAddParameters sends it with an UPDATE and reads the new
            ' value back afterwards.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    'Merge-Properties end ----- (Do not remove this line - used for merge compare)

    'Merge-Lookups begin ------- (Do not remove this line - used for merge compare)

    'Merge-Lookups end --------- (Do not remove this line - used for merge compare)

    'Constructor Methods

    Public Overrides Sub AddNew()

        ' mbIsNew makes the next save choose INSERT, and OldId 0 matches a record with no stored
        ' row yet.
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False

        ' CreateDataRow replaces the current row, so any values loaded earlier are discarded and
        ' the column defaults from mDataTableInit apply.
        mDataRow = CreateDataRow()

        'Set defaults and audit fields
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        ' Setting EmptyDateValue directly bypasses the DeletedDate setter. This is fine here
        ' because RecordIsDeleted was already cleared above.
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps all values in mDataRow but makes the next save insert a copy. The description is kept
    ''' too, so ValidateRecordUsingDatabase reports a duplicate against the source row unless the
    ''' description is changed first.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        Me.OldId = 0

        ' ConcurTimeStamp is left as it is, but on insert its parameter is output only, so the
        ' save replaces it.
        mDataRow(TruckLoadDocumentPrint.FieldNames.TruckLoadDocumentPrintId) = 0

        'Merge-Clone begin ------- (Do not remove this line - used for merge compare)
        'Merge-Clone end --------- (Do not remove this line - used for merge compare)

    End Sub

    'Data read methods

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False. Nothing converts to 0, and a value that cannot convert to Integer
    ''' throws InvalidCastException.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(value As Object) As Boolean

        If IsDBNull(value) Then
            Return False
        End If

        Dim filterArgs As New TruckLoadDocumentPrint.FilterArguments
        With filterArgs
            ' Clearing first leaves the Id condition as the only filter.
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With

        Return RecordExists(filterArgs)

    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        ' Builds an empty row from a new instance's table, which has the same schema as
        ' mDataTableInit, and lets the base overload fill dataRow using the column list from
        ' ToArray.
        Dim row As DataRow = New TruckLoadDocumentPrint(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, row, TruckLoadDocumentPrint.FieldNames.ToArray)

    End Sub

#Region "GetIdByCode"

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        ' Both 0 and Nothing convert to 0 and return RecordNotFullySpecified without a query.
        ' DBNull or a non-numeric value throws InvalidCastException.
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFullySpecified, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New TruckLoadDocumentPrint.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Matches the description exactly. The setter trims stored values, so an argument with
    ''' surrounding spaces will not find a record that was saved through this class.
    ''' </summary>
    Public Function OpenRecordByTruckLoadDocumentPrintDescription(truckLoadDocumentPrintDescription As String) As IMethodResult
        Dim filterArgs As New TruckLoadDocumentPrint.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TruckLoadDocumentPrintDescription("=") = truckLoadDocumentPrintDescription
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the same exact-match description filter as
    ''' OpenRecordByTruckLoadDocumentPrintDescription, but returns only whether a row exists.
    ''' </summary>
    Public Function RecordExistsForTruckLoadDocumentPrintDescription(truckLoadDocumentPrintDescription As String) As Boolean
        Dim filterArgs As New TruckLoadDocumentPrint.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .TruckLoadDocumentPrintDescription("=") = truckLoadDocumentPrintDescription
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim errors As List(Of IValidateRecordResult)
        Dim updateResult As IMethodResult = New MethodResult
        ' The action is chosen from mbIsNew before anything is saved, so the broadcast and the
        ' audit report an add even after the save has reset mbIsNew.
        Dim softAction As IObjectEvents.zalbeRexAction

        If mbIsNew Then
            softAction = IObjectEvents.zalbeRexAction.RecordAddNew
        Else
            softAction = IObjectEvents.zalbeRexAction.RecordChanged
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OfflineClient, ISystemArguments.ClientTypeIndex.OnlineClient

                Dim result As New MethodResult
                ' On this path the provider receives the whole object and writes any error into
                ' result.ErrorMessage. ValidateRecord is not called locally, and events are
                ' broadcast only after a successful save.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(softAction, Me.ID)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result

            Case Else

                'Execute the validations & Save
                ReOpenRequired = False
                errors = ValidateRecord()
                ' Collects the in-memory and database errors in one list, so every problem is
                ' reported together and none of them reaches the INSERT or UPDATE.
                ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then

                    Return New MethodResult(errors)

                ElseIf Not HasChanges Then

                    ' A record with no pending changes returns Successful without running any SQL.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Else

                    Try

                        'Save the record
                        Dim dbCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' The value is the number of rows the INSERT or UPDATE affected. The
                        ' SELECT that follows in the same batch only assigns output parameters.
                        Dim rowsUpdated As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)

                        'Check that the value has not been updated by another user - inform the user if appropriate
                        If rowsUpdated = 0 Then
                            ' The UPDATE also matches on ConcurTimeStamp. If another user saved
                            ' row 7 after it was loaded, the stamps differ, no row matches,
                            ' rowsUpdated is 0 and the caller receives KeyConditionsChanged.
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.KeyConditionsChanged)
                        End If

                        'Get the newly formed Id
                        If mbIsNew Then
                            ' The INSERT batch sets ReturnId from SCOPE_IDENTITY, so only a new
                            ' record reads it back as its Id.
                            mDataRow(FieldNames.TruckLoadDocumentPrintId) = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
                        End If

                        ' The field name is a non-empty constant, so the refreshed stamp is always
                        ' copied in. Without it, the next UPDATE would send the old stamp and
                        ' match no row.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCmd, FieldNames.ConcurTimeStamp)
                        End If

                        'add to - update to audit trail
                        SaveRecordAudit(softAction)

                        'if here then successful
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Broadcast(softAction, Me.ID)
                        End If
                        ' Runs after AcceptChanges and the broadcast. OldId becomes the saved Id
                        ' so the next UPDATE's WhereId and IsTimeStampCurrent target this row, and
                        ' clearing mbIsNew makes later saves use UPDATE.
                        Me.OldId = Me.ID
                        Me.mbIsNew = False
                        updateResult.Result = IMethodResult.MethodResultStatus.Successful

                    Catch ex As Exception
                        ' Any exception is returned inside the result and is not rethrown, so
                        ' callers must check Result.
                        updateResult = New MethodResult("Error Saving Truck Load Document Print", ex)
                    End Try

                    Return updateResult

                End If

        End Select


    End Function

    ''' <summary>
    ''' Offline and online clients pass the checked and unchecked lists to the provider. On the SQL
    ''' path each checked Id that has no row triggers AddNew and SaveRecord without broadcasting,
    ''' each unchecked Id that has a row is deleted with EnforceDelete, and the first failure is
    ''' returned.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OfflineClient, ISystemArguments.ClientTypeIndex.OnlineClient

                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result

            Case Else

                Dim iParentId As Integer = CType(parentId, Integer)
                Dim fa As New TruckLoadDocumentPrint.FilterArguments

                With fa

                    'Check that all the 'Checked Values' have a record in the database
                    For i = 0 To checkedValues.Length - 1

                        Dim iId As Integer = CInt(checkedValues(i))

                        ' One filter instance is reused, so it is cleared before each Id is set
                        ' and no condition carries over from the previous pass.
                        .ClearFilterParameters()
                        .Id("=") = iId

                        If Not Me.RecordExists(fa) Then
                            ' AddNew replaces this instance's row, so the record it held before
                            ' the call is no longer loaded.
                            Me.AddNew()
                            Dim res As IMethodResult = Me.SaveRecord(False)
                            If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return res
                            End If
                        End If

                    Next

                    'Check that all the 'Un-Checked Values' do not have a record in the database - delete those that do
                    For i = 0 To unCheckedValues.Length - 1

                        Dim iId As Integer = CInt(unCheckedValues(i))

                        .ClearFilterParameters()
                        .Id("=") = iId

                        If Me.RecordExists(fa) Then

                            ' EnforceDelete stays True on this instance after the loop and affects
                            ' later DeleteRecord calls made on it.
                            Me.EnforceDelete = True
                            Dim res As IMethodResult = Me.DeleteRecordsByFilterArguments(fa, False, True)
                            If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return res
                            End If

                        End If

                    Next

                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#Region "SaveRecordDbCommandCreate"

    ''' <summary>
    ''' INSERT or UPDATE is chosen from mbIsNew, while bIsInsert only sets the direction of the
    ''' stamp parameter. SaveRecord passes mbIsNew for both, and other callers must keep them equal
    ''' so the parameters fit the statement.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As DbCommand

        If mbIsNew Then
            SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb)
        Else
            SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)
        End If

        'Add the main parameters to the DB command object
        SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        'Prepares the command object - the main parameters and their values are added in SaveRecordDbCommandCreateAddParameters

        Dim sql As New StringBuilder
        Const CommaSpace As String = ", "

        'create insert command and add the parameters relative to insert
        sql.Append("INSERT INTO [dbo].[TruckLoadDocumentPrint](")
        sql.Append(FieldNames.TruckLoadDocumentPrintDescription)
        sql.Append(CommaSpace & FieldNames.DeletedDate)
        sql.Append(") VALUES(")
        sql.Append(" " & "@" & FieldNames.TruckLoadDocumentPrintDescription)
        sql.Append(", " & "@" & FieldNames.DeletedDate)
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TruckLoadDocumentPrint] WHERE TruckLoadDocumentPrintID= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        Dim strSql As New StringBuilder

        'create update command and add the parameters
        strSql.Append("UPDATE [dbo].[TruckLoadDocumentPrint] SET ")
        strSql.Append(SaveRecordUpdateSQLGet)
        ' The row is found by @WhereId and by its current stamp, so a changed stamp makes the
        ' UPDATE affect 0 rows. The trailing SELECT still loads the stored stamp into the output
        ' parameter.
        strSql.Append(" WHERE " & "TruckLoadDocumentPrintID" & " = @WhereId" & " AND ConcurTimeStamp = @ConcurTimeStamp")
        strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[TruckLoadDocumentPrint] WHERE TruckLoadDocumentPrintID=@WhereId")

        CreateUpdateDbCommand = myDb.GetSqlStringCommand(strSql.ToString)

        ' WhereId comes from OldId rather than ID, so the statement targets the row as it was
        ' loaded or last saved.
        myDb.AddInParameter(CreateUpdateDbCommand, "WhereId", DbType.Int32, OldId)

    End Function

    'Add any extra parameters to the DB command (INSERT and UPDATE). INSERT/UPDATE-specific params handles separately
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As DbCommand, bIsInsert As Boolean)

        ' The parameter names equal the column names, which is what the @ names in the INSERT text
        ' expect.
        myDb.AddInParameter(myDbCommand, FieldNames.TruckLoadDocumentPrintDescription, DbType.String, TruckLoadDocumentPrintDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' The cast needs a SqlClient command. Any other DbCommand type throws InvalidCastException
        ' here.
        Dim p1 As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no earlier stamp and only receives one. An update sends the held stamp for
        ' the WHERE match and receives the new one.
        If bIsInsert = True Then
            p1.Direction = ParameterDirection.Output
        Else
            p1.Direction = ParameterDirection.InputOutput
            p1.Value = Me.ConcurTimeStamp
        End If

        ' SaveRecord reads this after execution and stores it as the Id of a new record.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#End Region

#Region "PropertiesAndMethodsBusinessCode-End"

    'Business rules validation on the record. Overridable and extendible function to enforce business rules.
    'All validate logic is here!  Logic is never in the Save method or anywhere else.
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        ' Collects the rules that need no database. Each failure is tied to a field name so the UI
        ' can show it next to that field.
        Dim errors As New List(Of IValidateRecordResult)

        'Mandatory fields
        If String.IsNullOrEmpty(Me.TruckLoadDocumentPrintDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' Adds database-dependent errors to the list from ValidateRecord, so SaveRecord can report
    ''' both kinds at once.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

        Dim fa As New TruckLoadDocumentPrint.FilterArguments

        'Check for uniqueness
        With fa
            .ClearFilterParameters()
            ' Looks for another row with the same description. A new record has Id 0, so every
            ' match counts. When row 7 is being edited, Id <> 7 leaves row 7 out, and a count of 1
            ' or more adds the duplicate error.
            .TruckLoadDocumentPrintDescription("=") = Me.TruckLoadDocumentPrintDescription
            .Id("<>") = CInt(Me.ID)
            ' The filter was cleared first, so rows carrying a DeletedDate can also trigger the
            ' error, which the message advises checking.
            If Me.RecordCount(fa) > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Checks that the row at OldId still holds the stamp in memory. SaveRecord reaches this
    ''' through ValidateRecordUsingDatabase before it writes anything.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If

        Dim filterArgs As New TruckLoadDocumentPrint.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function


#Region "DeleteRecord"

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Equals matches only a boxed Integer 0, so 0L or "0" pass this check and continue.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFullySpecified, "Unable to delete " & ClassNameAsWords & " & record where TruckLoadDocumentPrintID has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OfflineClient, ISystemArguments.ClientTypeIndex.OnlineClient

                Dim result As IMethodResult = New MethodResult
                ' EnforceDelete goes to the provider too, so offline and online clients honour an
                ' enforced delete the same way.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result

            Case Else

                Dim methodRes As IMethodResult

                Try

                    'Load the record and the properties of the record
                    methodRes = OpenRecord(value)

                    'Check it can be deleted
                    If methodRes.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    If methodRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return methodRes
                    End If

                    'Is the record being stopped from deleting
                    methodRes = DeleteRecordOK(value, True)
                    If methodRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return methodRes
                    End If

                    'Delete any child records
                    methodRes = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If methodRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return methodRes
                    End If

                    Dim filterArgs As New TruckLoadDocumentPrint.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' Runs the base class's delete command for this single Id. RecordIsDeleted,
                    ' the audit and the broadcast follow only if no exception occurs.
                    Using dbCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                    End Using

                    Me.RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.RecordDeleted, value)
                    End If

                    methodRes = New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch ex As Exception
                    ' SQL Server error 547 is turned into a constraint message by the core
                    ' application and returned directly. Any other exception becomes a generic
                    ' failure that includes its message.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Dim msg As String = CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message)
                        Return New MethodResult(msg, ex)
                    Else
                        methodRes = New MethodResult("Error Deleting 'Truck Load Document Print' Record: " & ex.Message, ex)
                    End If
                End Try

                Return methodRes

        End Select

    End Function

    ''' <summary>
    ''' On the SQL path the result starts as RecordNotFullySpecified. It becomes Successful once no
    ''' error message is set and, unless ignoreWarnings is True, no warning message is set either.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.RecordNotFullySpecified)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OfflineClient, ISystemArguments.ClientTypeIndex.OnlineClient
                ' The provider fills ErrorMessage and WarningMessage on the same result object
                ' that is returned.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.RecordNotFullySpecified
                End If

            Case Else

                Dim objName As String = ClassNameAsWords

                'Specify any error messages here which cannot be ignored
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                'Warning messages
                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                result.Result = IMethodResult.MethodResultStatus.Successful

        End Select

        Return result

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        ' The base helper receives a new instance built from mSysArgs alone, without this object's
        ' transaction.
        Return DeleteRecordsByIds(New TruckLoadDocumentPrint(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New TruckLoadDocumentPrint.FilterArguments
        ' The filter is not cleared, so it keeps the default DeletedDate condition added by the
        ' FilterArguments constructor.
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' DeleteRecord calls this after DeleteRecordOK and before its own delete command, and stops on
    ''' any non-successful result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try

            'Delete all child records here

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Truck Load Document Print", ex)
        End Try

    End Function

    Private Function GetDeleteFilterArguments() As TruckLoadDocumentPrint.FilterArguments
        'Returns filter arguments whether enforced or soft

        Dim filterArgs As New TruckLoadDocumentPrint.FilterArguments
        ' With EnforceDelete set, the default DeletedDate condition is removed. Otherwise the
        ' filter keeps it.
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs

    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's row is not changed. Failure to open or save
    ''' throws InvalidOperationException carrying the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        'Dont allow reactivation if the record has no DeletedDate
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim previousDeletedDate As Date
        Dim record As New TruckLoadDocumentPrint(mSysArgs, mDbTransaction)
        Dim res As IMethodResult

        'Load the master record
        res = record.OpenRecord(value)
        If res.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(res.ErrorMessage)

        'Save the DeletedDate before the reactivation
        previousDeletedDate = record.DeletedDate.AddMinutes(-1)

        'Reactivate
        record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' The usual validation runs, so a record whose description now matches another row fails
        ' to save, and the method throws.
        res = record.SaveRecord()
        If res.Result <> IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(res.ErrorMessage)

        'Reactivate child records
        ReActivateChildRecords(value, previousDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)


    End Sub


#End Region

#Region "Collections"

    ''' <summary>
    ''' Returns an IQueryable over an in-memory array. Any further query runs in memory after all
    ''' matching rows are loaded, not in SQL.
    ''' </summary>
    Public Function TruckLoadDocumentPrints() As IQueryable(Of TruckLoadDocumentPrint)
        Return TruckLoadDocumentPrints(New TruckLoadDocumentPrint.FilterArguments)
    End Function

    Private Function TruckLoadDocumentPrints(filterArgs As IFilterArguments) As IQueryable(Of TruckLoadDocumentPrint)

        Dim list As New List(Of TruckLoadDocumentPrint)
        Dim datTable As DataTable
        Dim rec As TruckLoadDocumentPrint
        Const sqlSelect As String = FieldNames.OpenRecordSelect
        ' An empty orderBy means this method imposes no ordering.
        Dim orderBy As String = String.Empty

        Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, orderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each row As DataRow In datTable.Rows
            ' Each row gets its own instance sharing this object's system arguments and
            ' transaction, and is loaded from the row without another query.
            rec = New TruckLoadDocumentPrint(mSysArgs, mDbTransaction)
            rec.OpenRecordByDataRow(row)
            list.Add(rec)
        Next

        Return list.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New TruckLoadDocumentPrint.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable


        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.OfflineClient, ISystemArguments.ClientTypeIndex.OnlineClient
                ' Offline and online clients get their table from the provider, and the SQL below
                ' is not used.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim sqlSelect As String
                Dim sqlOrderBy As String
                Dim optionalFromSql As String

                Select Case filterArgs.OptionalStringArgument
                    ' In Visual Basic, Nothing compares equal to "", so a filter with no optional
                    ' argument also takes this branch. Any other value throws
                    ' NotImplementedException.
                    Case ""
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        optionalFromSql = ""

                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE clause comes from the conditions stored in filterArgs, including the
                ' default DeletedDate condition unless it was cleared.
                Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

                Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, optionalFromSql)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
                End Using

        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New TruckLoadDocumentPrint.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns ID and Description columns sorted by description, with the WHERE clause built from
    ''' filterArgs. The same OptionalStringArgument rule applies as in ListAsDataTable.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sql As String
        Dim sqlOrderBy As String
        Dim optionalFromSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""

                optionalFromSql = ""
                sqlOrderBy = ""
                sql = "SELECT  [dbo].[TruckLoadDocumentPrint].TruckLoadDocumentPrintID As [ID], " &
                        "[dbo].[TruckLoadDocumentPrint].TruckLoadDocumentPrintDescription AS [Description] " &
                        "FROM [dbo].[TruckLoadDocumentPrint]"
                sqlOrderBy = " ORDER BY [dbo].[TruckLoadDocumentPrint].TruckLoadDocumentPrintDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sql, sqlWhere, sqlOrderBy, optionalFromSql)

    End Function

    ''' <summary>
    ''' Tests only the description for uniqueness within datTable. The column name first passes
    ''' through GetMappedFieldNames and is then compared by the Data helper.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fnames As String() = {TruckLoadDocumentPrint.FieldNames.TruckLoadDocumentPrintDescription}
        fnames = GetMappedFieldNames(fnames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fnames)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        'Returns a DataTable or a List
        Return FetchList(filterArgs, String.Empty)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        'Returns a DataTable or a List
        If filterArgs Is Nothing Then filterArgs = New TruckLoadDocumentPrint.FilterArguments

        Dim sqlSelect As String
        Dim sqlWhere As String
        Dim optionalFromSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""

                sqlSelect = "SELECT [dbo].[TruckLoadDocumentPrint].TruckLoadDocumentPrintID AS [ID], " &
                    "[dbo].[TruckLoadDocumentPrint].TruckLoadDocumentPrintDescription AS [Description], " &
                    "[dbo].[TruckLoadDocumentPrint].DeletedDate AS [Deleted Date], " &
                    "[dbo].[TruckLoadDocumentPrint].ConcurTimeStamp AS [Concur Time Stamp] " &
                    "FROM [dbo].[TruckLoadDocumentPrint] "
                optionalFromSql = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

        ' orderBySql is passed through unchanged. The one-argument overload sends an empty string,
        ' so no ordering is added here.
        Return (FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, optionalFromSql))


    End Function

    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.OfflineClient, ISystemArguments.ClientTypeIndex.OnlineClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                ' On the SQL path no fetch name is handled, so every call throws
                ' NotImplementedException naming the fetch and the type.
                Select Case fetchName

                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)

                End Select

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OfflineClient, ISystemArguments.ClientTypeIndex.OnlineClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                ' On the SQL path every method name sets errmsg and returns False. Only the
                ' provider path can perform an operation.
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select

        End Select

    End Function
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.OfflineClient, ISystemArguments.ClientTypeIndex.OnlineClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                ' As in the string overload, every fetch name on the SQL path returns False with a
                ' message in errMsg.
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select

        End Select

    End Function

    Public Function ListAsTruckLoadDocumentPrints() As List(Of TruckLoadDocumentPrint)
        ' Passes Nothing rather than a FilterArguments instance, so this class adds no default
        ' DeletedDate condition to the query.
        Return ListAsTruckLoadDocumentPrints(Nothing)
    End Function

    Private Function ListAsTruckLoadDocumentPrints(filterArgs As IFilterArguments) As List(Of TruckLoadDocumentPrint)

        Dim list As New List(Of TruckLoadDocumentPrint)
        Dim datTable As DataTable
        Dim rec As TruckLoadDocumentPrint
        Const sqlSelect As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty

        ' Uses the same select and row-loading steps as TruckLoadDocumentPrints, but returns a
        ' List instead of an IQueryable.
        Using dbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, orderBy)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using

        For Each row As DataRow In datTable.Rows
            rec = New TruckLoadDocumentPrint(mSysArgs, mDbTransaction)
            rec.OpenRecordByDataRow(row)
            list.Add(rec)
        Next

        Return list

    End Function

    Public Function ListAsTruckLoadDocumentPrintsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of TruckLoadDocumentPrint)

        Dim list As New List(Of TruckLoadDocumentPrint)
        ' Rows come from the base FetchListWithProperties for filterArgs and propertyList, and
        ' each row is loaded into its own instance as in the other list methods.
        Dim datTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        Dim rec As TruckLoadDocumentPrint

        For Each row As DataRow In datTable.Rows
            rec = New TruckLoadDocumentPrint(mSysArgs, mDbTransaction)
            rec.OpenRecordByDataRow(row)
            list.Add(rec)
        Next

        Return list

    End Function

    'Returns TruckLoadDocumentPrint by DeletedDate
    Public Function TruckLoadDocumentPrintsByDeletedDate(value As Date) As IQueryable(Of TruckLoadDocumentPrint)
        Dim filterArgs As New TruckLoadDocumentPrint.FilterArguments
        ' ">=" includes rows whose DeletedDate equals value. Passing midnight of a day returns
        ' rows deleted from that midnight onward. The filter is not cleared before this condition
        ' is set.
        filterArgs.DeletedDate(">=") = value
        Return TruckLoadDocumentPrints(filterArgs)
    End Function

    'Lists all TruckLoadDocumentPrints by DeletedDate
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New TruckLoadDocumentPrint.FilterArguments
        ' Uses the same ">=" DeletedDate condition as TruckLoadDocumentPrintsByDeletedDate, but
        ' the result comes from ListAsDataTable.
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

    'Returns all TruckLoadDocumentPrints by DeletedDate
    Public Function ListAsTruckLoadDocumentPrintsByDeletedDate(value As Date) As List(Of TruckLoadDocumentPrint)
        Dim filterArgs As New TruckLoadDocumentPrint.FilterArguments
        ' Uses the same DeletedDate condition, and the result is a List of loaded instances.
        filterArgs.DeletedDate(">=") = value
        Return ListAsTruckLoadDocumentPrints(filterArgs)
    End Function

    'FetchList by DeletedDate
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New TruckLoadDocumentPrint.FilterArguments
        ' Uses the same DeletedDate condition, and the result comes from FetchListForComboControl.
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    'RecordCount by DeletedDate
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New TruckLoadDocumentPrint.FilterArguments
        ' Uses the same DeletedDate condition, and the result is the base RecordCount.
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function


#End Region

#End Region

#Region "Constructor"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first and then sets the class-specific values. UsesDeletedDate tells the
    ''' base class that this table has a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)

        'Set the base class properties and table definition
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

#End Region

#Region "Properties"

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    'Property to expose the data row
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Converts the current row into a dictionary keyed as the Data helper defines.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))

            'Blank data for a new data row
            If mDataRow Is Nothing Then NewData()

            'Set new data row values
            Data.RecordDataToDataRow(value, mDataRow)

            ' The state is derived from the copied values. A dictionary with Id 12 gives OldId 12
            ' and mbIsNew False, so the next save is an UPDATE of row 12, while Id 0 makes it an
            ' INSERT.
            OldId = ID
            mbIsNew = (CInt(mDataRow(FieldNames.TruckLoadDocumentPrintId)) = 0)
            ' Uses the same rule as the DeletedDate setter: any date other than EmptyDateValue
            ' marks the record as deleted.
            RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue

        End Set
    End Property

#End Region

    Protected Overrides Sub mDataTableInit()

        ' Builds the schema every mDataRow comes from. The column order matches FieldNames.ToArray
        ' and OpenRecordSelect.
        mDataTable = New DataTable

        Dim dc As DataColumn

        With mDataTable

            'Add Columns and set defaults
            dc = New DataColumn(FieldNames.TruckLoadDocumentPrintId, GetType(Integer)) With {.DefaultValue = 0}
            .Columns.Add(dc)
            dc = New DataColumn(FieldNames.TruckLoadDocumentPrintDescription, GetType(String)) With {.DefaultValue = ""}
            .Columns.Add(dc)

            'Merge-Init begin -------- (Do not remove this line - used for merge compare)
            'Additional information added from the select
            dc = New DataColumn(FieldNames.DeletedDate, GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue}
            .Columns.Add(dc)
            ' With no default, a row that AddNew or a load has not filled holds DBNull here, which
            ' the CreatedDateTime getter returns as Nothing.
            dc = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(dc)
            dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing}
            .Columns.Add(dc)

            'Merge-Init end ---------- (Do not remove this line - used for merge compare)

        End With

    End Sub

End Class
