' Maps rows of the [dbo].[Currency] table onto one in-memory DataRow (mDataRow) and carries out
' opening, listing, saving, deleting and reactivating that row. For service clients, as chosen by
' mSysArgs.ClientType, most operations are handed whole to mSysArgs.DalvaVanProvider; for direct
' database clients they run as parameterized SQL through the base class helpers. The nested
' FilterArguments class builds every WHERE condition, and the nested FieldNames class supplies the
' column names shared by the SQL text, the DataTable schema and the property accessors. A direct
' save validates the fields, checks that the code is unique and that the concurrency timestamp is
' current, then runs an INSERT or UPDATE whose output parameters write the new id and timestamp
' back into the row. Before any field property is read, mDataRow must be filled by AddNew, an
' Open* call or the RecordData setter; a direct delete first checks for CreditNote, CurrencyRate
' and Order children.
Imports System.Data
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.RadExtensions
Imports Torvovia.Core.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

''' <summary>
''' DataContract marks the class for data contract serialization; the row data itself is exposed as
''' a dictionary through RecordData.
''' </summary>
<DataContract()>
Public Class Currency
    Inherits BaseBusinessClass

#Region " Class Specifics "

    Public Const DISPLAY_FIELDNAME As String = "CurrencyDescription"
    ''' <summary>
    ''' Turns a reflected property name into the column name that filter expressions use; for
    ''' example the property "ID" maps to "CurrencyId". Any other name, including the navigational
    ''' properties CreditNotes, CurrencyRates and Orders, throws NotSupportedException, so a new
    ''' mapped property needs a matching Case here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        Select Case m.Name

            Case "ID"

                Return Currency.FieldNames.CurrencyId

            Case "CurrencyCode"

                Return Currency.FieldNames.CurrencyCode

            Case "CurrencyDescription"

                Return Currency.FieldNames.CurrencyDescription

            Case "DeletedDate"

                Return Currency.FieldNames.DeletedDate

            Case "CreatedDateTime"

                Return Currency.FieldNames.CreatedDateTime

            Case "ConcurTimeStamp"

                Return Currency.FieldNames.ConcurTimeStamp


            Case Else

                Throw New NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")

        End Select

    End Function

#End Region

#Region " Definition "

#Region " Structures "

    ''' <summary>
    ''' Column-name constants shared by the SQL text, the FilterArguments keys and the
    ''' mDataTableInit schema; Id and CurrencyId both name the same key column.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "CurrencyId"

        Public Const CurrencyId As String = "CurrencyId"

        Public Const CurrencyCode As String = "CurrencyCode"

        Public Const CurrencyDescription As String = "CurrencyDescription"

        Public Const DeletedDate As String = "DeletedDate"

        Public Const CreatedDateTime As String = "CreatedDateTime"

        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"


        ''' <summary>
        ''' Returned by GetOpenRecordSelect; it lists the same six columns, in the same order, as
        ''' ToArray and mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CurrencyId, CurrencyCode, CurrencyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[Currency]"

        ''' <summary>
        ''' The order here matches the select list above; InitDataRow and GetFieldNames both rely on
        ''' this array.
        ''' </summary>
        Public Shared Function ToArray() As String()

            Return {CurrencyId, CurrencyCode, CurrencyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}

        End Function

    End Class

    ''' <summary>
    ''' Each property stores one condition keyed by TABLE_NAME and a column, with the comparison
    ''' operator taken from the optional index. For example, .Id("&lt;&gt;") = 5 records a
    ''' CurrencyId condition with operator "&lt;&gt;" and value 5. The getters return the stored
    ''' value or a type default: 0, "" or Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get

                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CurrencyId, 0)

            End Get
            Set(value As Integer)

                SetFilter(TABLE_NAME, FieldNames.CurrencyId, DbType.Int32, value, arithOperator)

            End Set
        End Property

        Public Property CurrencyCode(Optional arithOperator As String = "=") As String
            Get

                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CurrencyCode, "")

            End Get
            Set(value As String)

                SetFilter(TABLE_NAME, FieldNames.CurrencyCode, DbType.String, value, arithOperator)

            End Set
        End Property

        Public Property CurrencyDescription(Optional arithOperator As String = "=") As String
            Get

                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CurrencyDescription, "")

            End Get
            Set(value As String)

                SetFilter(TABLE_NAME, FieldNames.CurrencyDescription, DbType.String, value, arithOperator)

            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get

                ' Nothing for a Date default is Date.MinValue, so an unset DeletedDate filter
                ' reads back as that value rather than as a missing value.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)

            End Get
            Set(value As Date)

                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)

            End Set
        End Property

        ''' <summary>
        ''' Passes both bounds to SetDateRange for the DeletedDate column, giving one range
        ''' condition instead of two separate operator filters.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)

            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)

        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get

                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)

            End Get
            Set(value As Date)

                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)

            End Set
        End Property

        ''' <summary>
        ''' Same range helper as DeletedDateRangeSet, applied to CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)

            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)

        End Sub

        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get

                ' A binary condition on the row timestamp; IsTimeStampCurrent pairs it with an Id
                ' condition to check whether the row changed since it was loaded.
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)

            End Get
            Set(value As Byte())

                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)

            End Set
        End Property


        ''' <summary>
        ''' Every new instance starts with the default DeletedDate parameter. Most callers here call
        ''' ClearFilterParameters straight after construction, while DeleteAllRecords, Currencys(),
        ''' the FetchList defaults and the ByDeletedDate helpers keep whatever this default adds.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

        End Sub

    End Class

#End Region

#Region " Constants "

    ''' <summary>
    ''' Resolves to "Currency"; NewCommon copies it into ClassNameAsWords, and it is used in error
    ''' text such as the DeleteChildren message.
    ''' </summary>
    Public Const ClassNameToText As String = NameOf(Currency)

    ' TABLENAME for routine!
    Public Const TABLE_NAME As String = "[dbo].[Currency]"

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ' used if you wish to survey the records!
    Private Const LIST_SQL As String = "SELECT CurrencyId" _
                    & ", CurrencyCode As [Currency Code]" _
                    & ", CurrencyDescription As [Currency Description]" _
                    & " FROM [dbo].[Currency]"
    ''' <summary>
    ''' Paired with LIST_SQL in ListAsDataTable, which aliases the columns to display headers and
    ''' sorts by description rather than code.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CurrencyDescription"

    Public SkipDbUniquesness As Boolean

#End Region

#End Region

#Region " Methods & Properties "

    ''' <summary>
    ''' Lets generic base-class code build a filter carrying this table's name and the default
    ''' DeletedDate parameter without knowing the concrete type.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New FilterArguments()

    End Function

#Region " Object Properties "

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get

            Return False

        End Get
    End Property

    Public Overrides Function ToString() As String

        Return UniqueDescription

    End Function

    ''' <summary>
    ''' The result is just the CurrencyCode text, because the builder is empty when the separator
    ''' test runs. FetchListTestUnique tests uniqueness on the same single field.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get

            Dim sb As New StringBuilder

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(CurrencyCode)

            Return sb.ToString

        End Get
    End Property

    ''' <summary>
    ''' Names the property that lookups search on; it matches the code column, not the description
    ''' that DisplayMember returns.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return "CurrencyCode"

        End Get
    End Property

    ''' <summary>
    ''' Key column name used by base-class code that works with the primary key generically.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String

        Get
            Return FieldNames.CurrencyId

        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get

            ' Returns the field name of the primary key value!
            '
            ' For Combo Box ValueMember
            ' **************************
            Return FieldNames.CurrencyId

        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get

            ' Returns the field name of the display text
            '
            ' For Combo Box DisplayMember
            ' ****************************
            Return DISPLAY_FIELDNAME

        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get

            ' Assigning to the property name sets the Get's return value in Visual Basic.
            TableName = TABLE_NAME

        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get

            ' Return to trigger that this object has been updated since the last checking of changedDateTime
            Return MyBase.ObjectHasBeenUpdated

        End Get
    End Property


#End Region

#Region " Object Fields "
    ''' <summary>
    ''' A DBNull key reads as 0, which is the value OpenRecord and DeleteRecord treat as "not
    ''' specified". The setter stores DBNull for Nothing. The getter returns the boxed Integer from
    ''' the column, so callers comparing it should convert rather than rely on reference equality.
    ''' </summary>
    Public Overrides Property [ID] As Object
        Get

            If IsDBNull(mDataRow.Item(FieldNames.CurrencyId)) Then Return 0

            Return mDataRow.Item(FieldNames.CurrencyId)

        End Get

        Set(Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item(FieldNames.CurrencyId) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.CurrencyId) = Value
            End If
        End Set

    End Property

    <DisplayName("Code")>
    <StringLength(10)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CurrencyCode)>
    Public Property CurrencyCode() As String
        Get

            ' A new row reads "" here because mDataTableInit gives the column a default of "".
            Return mDataRow.Item(FieldNames.CurrencyCode)

        End Get
        Set(ByVal Value As String)

            ' Trim removes leading and trailing spaces, so " EUR " is stored as "EUR", and both
            ' ValidateRecord and the uniqueness check in ValidateRecordUsingDatabase see the
            ' trimmed code.
            mDataRow.Item(FieldNames.CurrencyCode) = Trim(Value)

        End Set
    End Property

    <DisplayName("Description")>
    <StringLength(50)>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CurrencyDescription)>
    Public Property CurrencyDescription() As String
        Get

            Return mDataRow.Item(FieldNames.CurrencyDescription)

        End Get
        Set(ByVal Value As String)

            ' Trimmed like CurrencyCode, so a description entered as spaces alone fails the
            ' emptiness check in ValidateRecord.
            mDataRow.Item(FieldNames.CurrencyDescription) = Trim(Value)

        End Set
    End Property

    <DisplayName("Deleted Date")>
    <DisplayFormat(dataFormatString:="{0:dd/MM/yy}")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    Public Property DeletedDate() As Date

        Get

            ' The column default is Constants.EmptyDateValue, which the setter and RecordData
            ' treat as "not deleted".
            Return mdatarow.Item(FieldNames.DeletedDate)

        End Get

        Set(Value As Date)

            ' Nothing (Date.MinValue) is turned into Constants.EmptyDateValue, so both mean
            ' "active". Any other date sets RecordIsDeleted to True, and setting EmptyDateValue
            ' clears it; ReActivateRecord relies on this second case.
            If Value = Nothing Then Value = Constants.EmptyDateValue

            RecordIsDeleted = Not (Value = Constants.EmptyDateValue)

            mdatarow.Item(FieldNames.DeletedDate) = Value

        End Set

    End Property

    <DisplayName("Created Date Time")>
    <DisplayFormat(dataFormatString:="{0:dd/MM/yy}")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    Public ReadOnly Property CreatedDateTime() As Date

        Get

            ' The column has no default, so a row that did not come from AddNew or the database
            ' can hold DBNull; this getter then returns Date.MinValue. The insert SQL does not
            ' write this column, so the stored value is decided by the database, not by the
            ' Date.Now that AddNew sets.
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then Return Nothing

            Return mdatarow.Item(FieldNames.CreatedDateTime)

        End Get

    End Property

    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    Public Overrides Property ConcurTimeStamp() As Byte()

        Get

            ' Filled from the @ConcurTimeStamp output parameter after each direct save, and sent
            ' back as the InputOutput value on the next UPDATE.
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then Return Nothing

            Return DirectCast(mdatarow.Item(FieldNames.ConcurTimeStamp), Byte())

        End Get

        Set(Value As Byte())

            mdatarow.Item(FieldNames.ConcurTimeStamp) = Value

        End Set

    End Property


#End Region

#Region " Navigational Properties "
    ''' <summary>
    ''' Each read builds a new CreditNote on the same sysArgs and transaction and runs a fresh
    ''' query; results are not cached. CreatedDateTime is passed as the date argument of the child
    ''' list call.
    ''' </summary>
    Public ReadOnly Property CreditNotes As List(Of CreditNote)
        Get
            Dim businessObject As CreditNote = New CreditNote(mSysArgs, mDbTransaction)

            Return businessObject.ListAsCreditNotesByCreditCurrencyId(ID, Me.CreatedDateTime)

        End Get
    End Property
    ''' <summary>
    ''' Same uncached pattern as CreditNotes, querying CurrencyRate rows by this currency's ID.
    ''' </summary>
    Public ReadOnly Property CurrencyRates As List(Of CurrencyRate)
        Get
            Dim businessObject As CurrencyRate = New CurrencyRate(mSysArgs, mDbTransaction)

            Return businessObject.ListAsCurrencyRatesByCurrencyId(ID, Me.CreatedDateTime)

        End Get
    End Property
    ''' <summary>
    ''' Same uncached pattern as CreditNotes, querying Order rows by this currency's ID.
    ''' </summary>
    Public ReadOnly Property Orders As List(Of Order)
        Get
            Dim businessObject As Order = New Order(mSysArgs, mDbTransaction)

            Return businessObject.ListAsOrdersByCurrencyId(ID, Me.CreatedDateTime)

        End Get
    End Property
#End Region

#Region " Methods "



    ''' <summary>
    ''' Resets the instance to an unsaved record. mbIsNew makes the next SaveRecord choose the
    ''' INSERT command, and OldId 0 means the timestamp check and any UPDATE WHERE no longer point
    ''' at a previously loaded row.
    ''' </summary>
    Public Overrides Sub AddNew()

        mbIsNew = True

        ' Clear Existing Primary Key Value!
        '
        OldId = 0

        RecordIsDeleted = False

        ' Replaces the row, discarding any values loaded earlier; the defaults below must be
        ' written after this call.
        mDataRow = CreateDataRow()

        ' Default values can be inserted any time after mDataRow.NewRow !
        '
        mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now

        ' Writing EmptyDateValue here keeps the row in step with RecordIsDeleted = False set
        ' above.
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but marks the record new and zeroes its key, so the next SaveRecord
    ''' inserts a copy. The old ConcurTimeStamp stays in the row but is not sent, because the insert
    ''' makes that parameter output-only.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True

        ' Clear Existing Primary Key Value!
        '
        OldId = 0

        mDataRow.Item(FieldNames.CurrencyId) = 0

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' DBNull returns False before any query. Any other value is assigned to the Integer Id filter,
    ''' so it must convert to Integer or the assignment throws.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()

            .Id = value

        End With

        Return RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Builds a spare Currency only to get an empty row with this table's schema, then lets the
    ''' base InitDataRow fill the caller's row using the column list from FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        ' 1. Create a new DataRow using THIS object

        Dim datRow As DataRow = New Currency(mSysArgs, mDbTransaction).mDataTable.NewRow

        ' 2. Call Master Routine (Supply the above object)

        InitDataRow(dataRow, datRow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Fixes the base generic lookup's key type to Integer for this table.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    Public Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray()

    End Function

    ''' <summary>
    ''' CInt(Nothing) is 0, so Nothing is rejected by the same test as 0; CInt of DBNull throws
    ''' InvalidCastException instead of returning the failure result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        If CInt(value) = 0 Then ' Can't Use Nothing Here! ie. Context Menu vs Error Providers

            Return New MethodResult(MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")

        End If

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()

            .Id = value

        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' An equality filter on the code. Stored codes are trimmed by the CurrencyCode setter, but
    ''' this argument is not, so callers should pass a trimmed code to get a match.
    ''' </summary>
    Public Function OpenRecordByCurrencyCode(currencyCode As String) As IMethodResult

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()

            .CurrencyCode = currencyCode

        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Same untrimmed equality filter as OpenRecordByCurrencyCode, but it only tests whether a row
    ''' exists, without loading it into this instance.
    ''' </summary>
    Public Function RecordExistsForCurrencyCode(currencyCode As String) As Boolean

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()

            .CurrencyCode = currencyCode

        End With

        Return RecordExists(filterArgs)

    End Function


    Public Overrides Function SaveRecord() As IMethodResult

        ' Validate the record & persist the specified record
        ' Updates where the oldId <> 0, inserts where the oldId = 0
        '
        Return MyBase.SaveRecord

    End Function

    ''' <summary>
    ''' mbIsNew, not OldId, decides between ecoInSert and ecoUpdate; the same saveType feeds the
    ''' audit call and the broadcast. Service clients return right after the provider call, while
    ''' direct clients run validation, the concurrency check, the SQL command, the id and timestamp
    ''' read-back, the audit and AcceptChanges, in that order.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim returnStatistics As List(Of IValidateRecordResult)
        Dim saveType As IObjectEvents.zalbeRexAction

        ' Did user want to add a new record
        '
        If mbIsNew Then
            saveType = IObjectEvents.zalbeRexAction.ecoInSert
        Else
            saveType = IObjectEvents.zalbeRexAction.ecoUpdate
        End If

        ' Service clients hand the whole save to DalvaVanProvider. Validation, the concurrency
        ' check, the audit and the id read-back below run only for direct database clients.
        Select Case mSysArgs.ClientType


            Case ISystemArguments.ClientTypeIndex.ecoAzureServiceLayerBased,
                 ISystemArguments.ClientTypeIndex.ecoServiceBased


                ' A fresh result is created so the provider can write into its ErrorMessage; on
                ' failure that message is returned with ServiceFailure, and nothing is broadcast.
                result = New MethodResult()

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then

                    If broadCastEvents Then
                        Broadcast(saveType, Me.ID)
                    End If

                    result.Result = MethodResultStatus.Success

                Else

                    result.Result = MethodResultStatus.ServiceFailure

                End If

                Return result


            Case Else

                ' Use this field to force the record to be re-opened
                ' after the below method call throws an unforseen exception
                '
                ReOpenRequired = False

                ' ValidateRecordUsingDatabase appends to the same list. For example, an empty code
                ' gives "Code must be specified." and may also give the duplicate-code error, and
                ' any entry returns all the messages before a command is built.
                returnStatistics = ValidateRecord()

                ValidateRecordUsingDatabase(returnStatistics)

                If returnStatistics.Count > 0 Then

                    Return New MethodResult(returnStatistics)

                Else

                    ' With no pending changes the method returns Success without running SQL,
                    ' auditing or broadcasting; mbIsNew and OldId keep their values.
                    If Not HasChanges Then

                        Return New MethodResult(MethodResultStatus.Success)

                    End If

                    Try

                        ' Create DbCommand
                        '
                        Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' Execute Update
                        '
                        If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then

                            ' Zero affected rows means the UPDATE's WHERE on OldId and the loaded
                            ' ConcurTimeStamp matched nothing, usually because another user saved
                            ' first. ReOpenRequired tells the caller to reload before retrying.
                            ReOpenRequired = True

                            Return New MethodResult(MethodResultStatus.ConcurrencyFailure)

                        End If

                        ' Update Primary Key Field from 'ReturnId' if it is an INSERT
                        '
                        If mbIsNew Then
                            ' ReturnId holds the SCOPE_IDENTITY value from the INSERT batch. On an
                            ' update it just echoes @WhereId, so it is read only for inserts.
                            mDataRow.Item(FieldNames.CurrencyId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                        End If

                        ' Update FieldNames.ConcurTimeStamp
                        '
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            ' The constant is never empty, so this always runs. Storing the new
                            ' timestamp lets the next UPDATE pass its WHERE clause without
                            ' reloading.
                            mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                        End If

                        ' Perform the Audit Trail
                        '
                        SaveRecordAudit(saveType)

                        ' The row's pending changes are committed only after SaveRecordAudit has
                        ' run, so the audit call still sees the row as it was before
                        ' AcceptChanges.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Broadcast(saveType, Me.ID)
                        End If

                        ' Mark this record as no longer new!
                        '
                        OldId = Me.ID

                        ' From here on, SaveRecordDbCommandCreate builds an UPDATE keyed on OldId,
                        ' which was just set to the new or unchanged ID.
                        mbIsNew = False

                        result.Result = MethodResultStatus.Success


                    Catch myException As Exception

                        ' Any exception, including a database error, becomes a failure result.
                        ' mbIsNew and OldId are left as they were, so a retry issues the same kind
                        ' of command.
                        result = New MethodResult("Error Saving Currency", myException)

                    End Try

                    Return result

                End If

        End Select

    End Function

    ''' <summary>
    ''' Service clients pass both value lists to the provider in one call. Direct clients loop over
    ''' checkedValues, calling AddNew and SaveRecord(False) whenever RecordExists with the cleared
    ''' filter returns False. They then delete each unchecked Id that exists. The first non-success
    ''' result is returned at once, and earlier saves or deletions in the same call are not undone
    ''' here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim x As Integer
        Dim valueId As Integer

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ecoAzureServiceLayerBased,
                 ISystemArguments.ClientTypeIndex.ecoServiceBased

                Dim result As IMethodResult = New MethodResult()

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then

                    result.Result = MethodResultStatus.Success

                Else

                    result.Result = MethodResultStatus.ServiceFailure

                End If

                Return result


            Case Else


                ' CInt throws if parentId is not numeric, before any record is touched.
                valueId = CInt(parentId)

                Dim FilterArgs As New FilterArguments()

                With FilterArgs

                    ' first add in any checked records for the 'parent'
                    '
                    For x = 0 To checkedValues.Length - 1

                        ' will return the id of the item 
                        ' within the second column of the checked list!
                        '
                        valueId = CInt(checkedValues(x))

                        ' clear any existing parameters!
                        '
                        .ClearFilterParameters()

                        If Not RecordExists(FilterArgs) Then

                            ' add a new record for the 'parent'
                            '
                            AddNew()

                            Dim thisMethodResult As IMethodResult = SaveRecord(False)

                            If thisMethodResult.Result <> MethodResultStatus.Success Then

                                Return thisMethodResult

                            End If
                        End If

                    Next

                    ' then attempt to delete any 'newly' unchecked records!
                    '
                    For x = 0 To unCheckedValues.Length - 1

                        ' will return the id of the item 
                        ' within the second column of the UN checked list!
                        '
                        valueId = CInt(unCheckedValues(x))

                        ' clear any existing parameters!
                        '
                        .ClearFilterParameters()

                        .Id = valueId

                        If RecordExists(FilterArgs) Then

                            ' EnforceDelete is left True on this instance after the loop, which
                            ' changes how later DeleteRecord calls on the same object treat
                            ' records that are already marked deleted.
                            EnforceDelete = True

                            Dim thisMethodResult As IMethodResult = DeleteRecordsByFilterArguments(FilterArgs, False, True)

                            If thisMethodResult.Result <> MethodResultStatus.Success Then

                                Return thisMethodResult

                            End If
                        End If

                    Next

                End With

                Return New MethodResult(MethodResultStatus.Success)

        End Select

    End Function


    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The command type follows mbIsNew, while parameter directions follow bIsInsert. SaveRecord
    ''' passes mbIsNew for both, so they agree; another caller passing a different flag would get a
    ''' mismatched timestamp parameter.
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

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        Dim myDbCommand As DbCommand
        Dim strSQLCommand As New StringBuilder

        strSQLCommand.Append("INSERT INTO [dbo].[Currency](")
        strSQLCommand.Append(FieldNames.CurrencyCode)
        strSQLCommand.Append(", " & FieldNames.CurrencyDescription)
        strSQLCommand.Append(", " & FieldNames.DeletedDate)
        strSQLCommand.Append(") VALUES(")
        strSQLCommand.Append(" @CurrencyCode")
        strSQLCommand.Append(", @CurrencyDescription")
        strSQLCommand.Append(", @DeletedDate")
        strSQLCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Currency] WHERE CurrencyId= SCOPE_IDENTITY()")

        myDbCommand = myDb.GetSqlStringCommand(strSQLCommand.ToString)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' SaveRecordUpdateSQLGet supplies the SET list. The WHERE uses OldId rather than ID, and the
    ''' loaded timestamp, so a changed ID value cannot redirect the update. The trailing SELECT
    ''' reads the new timestamp back into the InputOutput parameter.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        Dim myDbCommand As DbCommand
        Dim strSQLCommand As New StringBuilder

        strSQLCommand.Append("UPDATE [dbo].[Currency] SET ")
        strSQLCommand.Append(SaveRecordUpdateSQLGet)
        strSQLCommand.Append(" WHERE CurrencyId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSQLCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Currency] WHERE CurrencyId=@WhereId")

        myDbCommand = myDb.GetSqlStringCommand(strSQLCommand.ToString)

        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, FieldNames.CurrencyCode, DbType.String, CurrencyCode)
        myDb.AddInParameter(myDbCommand, FieldNames.CurrencyDescription, DbType.String, CurrencyDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' TimeStamp can not be passed as a parameter value so need to add it as a SqlParameter to the SqlCommand
        ' -------------------------------------------------------------------------------------------------------
        Dim ConcurTimeStampParameter As SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        If bIsInsert Then
            ' On insert there is no prior timestamp, so the parameter only receives the value read
            ' back by the SELECT.
            ConcurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            ' On update the loaded timestamp is sent for the WHERE comparison, and the same
            ' parameter carries the new timestamp back after the SELECT.
            ConcurTimeStampParameter.Direction = ParameterDirection.InputOutput
            ConcurTimeStampParameter.Value = ConcurTimeStamp
        End If

        ' add output parameter that will contain the Identity column value
        ' ----------------------------------------------------------------
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Checks only emptiness. Because both setters trim, a value that was only spaces is empty by
    ''' the time it reaches here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        ' Validation Rules when storing this object:
        '
        ' 1) Code must be specified
        ' 2) Description must be specified


        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(CurrencyCode) Then errors.Add(New ValidateRecordResult(FieldNames.CurrencyCode, "Code must be specified."))

        If String.IsNullOrEmpty(CurrencyDescription) Then errors.Add(New ValidateRecordResult(FieldNames.CurrencyDescription, "Description must be specified."))

        Return errors

    End Function

    ''' <summary>
    ''' Counts other rows with the same code by excluding this record's own Id. A new record has ID
    ''' 0, so every matching row counts. For example, saving code "EUR" on row 7 while row 3 already
    ''' holds "EUR" gives a count of 1 and adds the duplicate error.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()

            .CurrencyCode = Me.CurrencyCode

            .Id("<>") = Me.ID

        End With

        If RecordCount(filterArgs) > 0 Then

            errors.Add(New ValidateRecordResult(FieldNames.CurrencyCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        End If

        ' Runs even after a duplicate-code error, so both messages can come back together.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If


    End Sub

    ''' <summary>
    ''' Checks whether a row with OldId and the timestamp held in memory still exists; the base
    ''' overload runs that check with the filter.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' called to check that the current time stamp has not expired!
        ' *************************************************************

        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim FilterArgs As New FilterArguments

        With FilterArgs
            .ClearFilterParameters()

            .Id = OldId

            .ConcurTimeStamp = ConcurTimeStamp

        End With

        Return IsTimeStampCurrent(FilterArgs)

    End Function

    ''' <summary>
    ''' value.Equals(0) is True only for a boxed Integer 0, so a Long 0 or the string "0" gets past
    ''' this test. Service clients delegate entirely. Direct clients load the row, run the child
    ''' checks, delete, set RecordIsDeleted, audit and broadcast, in that order.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As IMethodResult

        If value.Equals(0) Then Return New MethodResult(MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where CurrencyId has not been specified.")

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ecoAzureServiceLayerBased,
                 ISystemArguments.ClientTypeIndex.ecoServiceBased


                result = New MethodResult()

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then


                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.ecoDelete, value)
                    End If

                    result.Result = MethodResultStatus.Success

                Else

                    result.Result = MethodResultStatus.ServiceFailure

                End If

                Return result


            Case Else

                Try

                    ' Loads the target into this instance, replacing whatever record it held;
                    ' DeletedDate below reads the row just opened.
                    result = OpenRecord(value)

                    ' A row whose DeletedDate is already earlier than the server date counts as
                    ' deleted. Unless EnforceDelete is set, Success is returned with no further
                    ' work, and nothing is audited or broadcast.
                    If result.Result = MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(MethodResultStatus.Success)
                    End If

                    ' either record not found OR DeletedDate removed!
                    '
                    If result.Result <> MethodResultStatus.Success Then Return result

                    ' Check that this record can be deleted?
                    '
                    result = DeleteRecordOK(value, True)

                    ' DeleteRecordOK was called with ignoreWarnings True whatever the caller
                    ' passed, so only child-record errors can stop the delete at this point.
                    If result.Result <> MethodResultStatus.Success Then Return result

                    ' Delete any Referential Integrity/Cascade records
                    '
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

                    ' DeleteChildren here always returns Success, so this check only guards
                    ' against future child handling.
                    If result.Result <> MethodResultStatus.Success Then Return result

                    ' Delete this record
                    '
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()

                        .Id = value

                    End With

                    ' The delete command is built from the Id filter alone, and its affected-row
                    ' count is not checked.
                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using


                    ' Update Record that Deleted has been performed?
                    '
                    RecordIsDeleted = True

                    ' Update the audit trail
                    '
                    DeleteRecordAudit()

                    ' Broadcast the removing of an item
                    '
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.ecoDelete, value)
                    ' Broadcasting uses the original value rather than ID, so listeners get the
                    ' same key the caller passed in.
                    Return New MethodResult(MethodResultStatus.Success)


                Catch myException As Exception

                    ' Handle Referential integrity error!
                    '
                    If TypeOf myException Is SqlException AndAlso CType(myException, SqlException).Number = 547 Then

                        ' SQL Server error 547 is a constraint conflict; its message is reworded
                        ' by CreateForeignKeyConstraintErrorMessage rather than returned raw.
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(myException.Message), myException)

                    Else

                        Return New MethodResult("Error Deleting 'Currency' Record: " & myException.Message, myException)

                    End If

                End Try



        End Select

    End Function

    ''' <summary>
    ''' The result starts as Failure, and each child type with rows adds one line to ErrorMessage.
    ''' For example, 2 CurrencyRate rows and 3 Order rows give two lines and return Failure. Child
    ''' counts use Date.Now as their date argument. This branch sets no WarningMessage itself, so
    ''' with no errors it ends in Success whatever ignoreWarnings is.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ecoAzureServiceLayerBased,
                 ISystemArguments.ClientTypeIndex.ecoServiceBased

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then

                    result.Result = MethodResultStatus.Success

                Else

                    result.Result = MethodResultStatus.Failure

                End If


                Return result

            Case Else

                ' Check to see if this record is linked to any child businessObjects
                ' that have not been previously deleted!
                '

                Dim thisName As String = ClassNameAsWords

                ' Check for CreditNote Children
                '
                Dim creditNoteObject As New CreditNote(mSysArgs, mDbTransaction)
                Dim creditNoteRecords As Integer = creditNoteObject.RecordCountByCreditCurrencyId(value, Date.Now)
                If creditNoteRecords > 0 Then
                    result.ErrorMessage &= thisName & " is currently assigned to " & creditNoteRecords & " " & creditNoteObject.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If

                ' Check for CurrencyRate Children
                '
                Dim currencyRateObject As New CurrencyRate(mSysArgs, mDbTransaction)
                Dim currencyRateRecords As Integer = currencyRateObject.RecordCountByCurrencyId(value, Date.Now)
                If currencyRateRecords > 0 Then
                    result.ErrorMessage &= thisName & " is currently assigned to " & currencyRateRecords & " " & currencyRateObject.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If

                ' Check for Order Children
                '
                Dim orderObject As New Order(mSysArgs, mDbTransaction)
                Dim orderRecords As Integer = orderObject.RecordCountByCurrencyId(value, Date.Now)
                If orderRecords > 0 Then
                    result.ErrorMessage &= thisName & " is currently assigned to " & orderRecords & " " & orderObject.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If

                If Len(result.ErrorMessage) > 0 Then
                    Return result
                End If

                If ignoreWarnings Then Return New MethodResult(MethodResultStatus.Success)

                If Len(result.WarningMessage) > 0 Then
                    Return result
                End If

                ' No validation errors if reached so ok to delete
                '
                result.Result = MethodResultStatus.Success

                Return result

        End Select

    End Function

    ''' <summary>
    ''' The base routine gets a fresh Currency built from sysArgs only, without this instance's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New Currency(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' The filter is not cleared, so the constructor's default DeletedDate parameter stays part of
    ''' the delete condition.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' No child rows are deleted here; rows that reference this currency are instead blocked by
    ''' DeleteRecordOK or reported through error 547 in DeleteRecord.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        Try


            Return New MethodResult(MethodResultStatus.Success)

        Catch myException As Exception

            Return New MethodResult("Error deleting child records for " & ClassNameToText, myException)

        End Try

    End Function

    ''' <summary>
    ''' Calls ClearFilterParameters only when EnforceDelete is True; otherwise the constructor's
    ''' default DeletedDate parameter stays.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments


        Dim filterArgs As New FilterArguments

        If EnforceDelete Then filterArgs.ClearFilterParameters()

        Return filterArgs

    End Function

    ''' <summary>
    ''' Works on a separate instance so this object's loaded row is left alone. Failures to open or
    ''' save throw ApplicationException carrying the result's message. The cut-off passed to the
    ''' children is one minute before the parent's DeletedDate; for example, a parent deleted at
    ''' 10:30 gives 10:29.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim sourceObject As New Currency(mSysArgs, mDbTransaction)

        ' First Read record to be updated.
        ' We need to do this so that we have an initial image to update audit trail
        '
        Dim result As IMethodResult = sourceObject.OpenRecord(value)

        If result.Result <> MethodResultStatus.Success Then

            Throw New ApplicationException(result.ErrorMessage)

        End If

        ' Save the original date due to it being written onto the child records!
        '
        Dim originalDeletedDate As Date = sourceObject.DeletedDate.AddMinutes(-1)

        ' Remove the Deleted Date & save the instance as a re-opened instance
        '
        sourceObject.DeletedDate = Constants.EmptyDateValue

        ' The save runs full validation, so reactivating a currency whose code is now held by
        ' another row fails here and throws.
        result = sourceObject.SaveRecord

        If result.Result <> MethodResultStatus.Success Then

            Throw New ApplicationException(result.ErrorMessage)

        End If

        ' Now reactivate any children which have been automatically deleted
        ' from the database whilst the Parent was in a deleted state
        ' Parent will be in the same state as all children
        '
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Credit notes, then currency rates, then orders are each listed by this id and the cut-off
    ''' date, and each record reactivates itself. An exception from one child stops the rest, and
    ''' children already reactivated stay that way.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        Dim creditNoteObject As New CreditNote(mSysArgs, mDbTransaction)

        Dim creditNoteRecords As List(Of CreditNote) = creditNoteObject.ListAsCreditNotesByCreditCurrencyId(CInt(value), originalDeletedDate)

        For Each record In creditNoteRecords

            record.ReActivateRecord(record.ID)

        Next

        Dim currencyRateObject As New CurrencyRate(mSysArgs, mDbTransaction)

        Dim currencyRateRecords As List(Of CurrencyRate) = currencyRateObject.ListAsCurrencyRatesByCurrencyId(CInt(value), originalDeletedDate)

        For Each record In currencyRateRecords

            record.ReActivateRecord(record.ID)

        Next

        Dim orderObject As New Order(mSysArgs, mDbTransaction)

        Dim orderRecords As List(Of Order) = orderObject.ListAsOrdersByCurrencyId(CInt(value), originalDeletedDate)

        For Each record In orderRecords

            record.ReActivateRecord(record.ID)

        Next


    End Sub


    ''' <summary>
    ''' Uses a new, uncleared FilterArguments, so the constructor's default DeletedDate parameter
    ''' applies.
    ''' </summary>
    Public Function Currencys() As IQueryable(Of Currency)

        Return Currencys(New FilterArguments)

    End Function

    ''' <summary>
    ''' Runs one query, then wraps each row in its own Currency through OpenRecordByDataRow. The
    ''' IQueryable is built over an in-memory array, so LINQ applied to it runs in memory, not as
    ''' SQL.
    ''' </summary>
    Private Function Currencys(filterArgs As IFilterArguments) As IQueryable(Of Currency)

        Dim datTable As DataTable
        Dim currencyList As New List(Of Currency)
        Dim currencyItem As Currency

        Dim strSQL = "SELECT  CurrencyId, CurrencyCode, CurrencyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[Currency]"

        Dim strOrderBy As String = String.Empty

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strOrderBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each datRow As DataRow In datTable.Rows

            currencyItem = New Currency(mSysArgs, mDbTransaction)

            currencyItem.OpenRecordByDataRow(datRow)

            currencyList.Add(currencyItem)

        Next

        Return currencyList.ToArray.AsQueryable

    End Function


    ''' <summary>
    ''' Uses a default filter, so the constructor's DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    ''' Service clients get the provider's table. Direct clients support only an empty
    ''' OptionalStringArgument; any other value throws SystemException before SQL is built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sql, sqlOrderBy, strFromClause As String

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ecoServiceBased, ISystemArguments.ClientTypeIndex.ecoAzureServiceLayerBased

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Select Case filterArgs.OptionalStringArgument

                    Case ""

                        sql = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        strFromClause = ""

                    Case Else

                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

                End Select

                Dim strWhereClause As String = CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, strWhereClause, sqlOrderBy, strFromClause)

                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

                End Using

        End Select

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Returns two columns aliased [ID] and [Code], ordered by code. Any OptionalStringArgument
    ''' other than empty throws SystemException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim strSQL As String
        Dim strOrderBy As String
        Dim strFromClause As String

        Select Case filterArgs.OptionalStringArgument

            Case ""

                strFromClause = ""
                strOrderBy = ""

                strSQL = "SELECT  [dbo].[Currency].CurrencyId As [ID], [dbo].[Currency].CurrencyCode AS [Code] FROM [dbo].[Currency]"

                strOrderBy = " ORDER BY [dbo].[Currency].CurrencyCode ASC"

            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim strWhereClause As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, strSQL, strWhereClause, strOrderBy, strFromClause)

    End Function

    ''' <summary>
    ''' Uniqueness is judged on CurrencyCode alone, matching UniqueDescription. GetMappedFieldNames
    ''' translates that field name into the column name used in the DataTable before the comparison.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        ' 1. Get list of fields that represent the UniqueDescription!

        Dim uniqueFields As String() = {"CurrencyCode"}

        ' 2. Map Field Names from uniqueFields to the Fields within the datatable

        uniqueFields = GetMappedFieldNames(uniqueFields)

        ' 3. Test for record uniqueness based upon the concatenation of uniqueFields within the datatable

        Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)

    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        ' Standard Pattern to Enforce General Ordering!

        Dim strOrderBySql As String = String.Empty

        Return FetchList(filterArgs, strOrderBySql)

    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new one, which brings the default DeletedDate parameter.
    ''' The columns are aliased to display captions, and CreatedDateTime is left out.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments()

        Dim strSQL As String
        Dim strWhereClause As String
        Dim strFromClause As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSQL = "SELECT [dbo].[Currency].CurrencyId AS [ID], [dbo].[Currency].CurrencyCode AS [Code], [dbo].[Currency].CurrencyDescription AS [Description], [dbo].[Currency].DeletedDate AS [Deleted Date], [dbo].[Currency].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[Currency] "
                strFromClause = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        strWhereClause = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, strSQL, strWhereClause, orderBySql, strFromClause)


    End Function

    ''' <summary>
    ''' Direct clients support no fetch names here, so every call on that path throws
    ''' SystemException naming the fetch and type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ecoServiceBased, ISystemArguments.ClientTypeIndex.ecoAzureServiceLayerBased

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                Select Case fetchName

                    Case Else

                        Throw New SystemException(String.Concat("FetchName = ", fetchName, " is not supported for ", MyBase.GetType.Name))

                End Select


        End Select

    End Function

    ''' <summary>
    ''' On the direct path every method name is unsupported: errmsg is filled and False returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ecoServiceBased, ISystemArguments.ClientTypeIndex.ecoAzureServiceLayerBased

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                Select Case methodName

                    Case Else

                        errmsg = String.Concat("MethodName = ", methodName, " is not supported for ", MyBase.GetType.Name)
                        Return False

                End Select


        End Select

    End Function

    ''' <summary>
    ''' Same as the string overload: direct clients always get False with the name in errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.ecoServiceBased, ISystemArguments.ClientTypeIndex.ecoAzureServiceLayerBased

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                Select Case fetchName

                    Case Else

                        errMsg = String.Concat("FetchName = ", fetchName, " is not supported for ", MyBase.GetType.Name)
                        Return False

                End Select


        End Select

    End Function

    ''' <summary>
    ''' Passes Nothing instead of a FilterArguments, so no instance is created and the default
    ''' parameter its constructor adds is not part of this query.
    ''' </summary>
    Public Function ListAsCurrencys() As List(Of Currency)

        Return ListAsCurrencys(Nothing)

    End Function

    Private Function ListAsCurrencys(filterArgs As IFilterArguments) As List(Of Currency)

        Dim datTable As DataTable
        Dim Currencys As New List(Of Currency)
        Dim currencyItem As Currency

        Dim strSQL = "SELECT  CurrencyId, CurrencyCode, CurrencyDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[Currency]"

        Dim strOrderBy As String = String.Empty

        Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strOrderBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each datRow As DataRow In datTable.Rows

            currencyItem = New Currency(mSysArgs, mDbTransaction)

            currencyItem.OpenRecordByDataRow(datRow)

            Currencys.Add(currencyItem)

        Next

        Return Currencys

    End Function


    ''' <summary>
    ''' Adds DeletedDate &gt;= value on top of the constructor's default parameter and returns the
    ''' in-memory queryable from Currencys.
    ''' </summary>
    Public Function CurrencysByDeletedDate(ByVal value As Date) As IQueryable(Of Currency)

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return Currencys(filterArgs)

    End Function

    ''' <summary>
    ''' Same DeletedDate &gt;= filter as CurrencysByDeletedDate, run through ListAsDataTable so
    ''' service clients still go to the provider.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' Same DeletedDate &gt;= filter, returned as a List with one Currency per row.
    ''' </summary>
    Public Function ListAsCurrencysByDeletedDate(ByVal value As Date) As List(Of Currency)

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return ListAsCurrencys(filterArgs)

    End Function

    ''' <summary>
    ''' Same filter, giving the [ID]/[Code] combo columns from FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Same filter, returning only the count from the base RecordCount.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return RecordCount(filterArgs)

    End Function


#End Region

#End Region


#Region " Constructor "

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

    ''' <summary>
    ''' Sets ClassNameAsWords, used in delete messages, and UsesDeletedDate, marking the table as
    ''' one that tracks deletion by date.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True

    End Sub

    Public Overrides Function GetOpenRecordSelect() As String

        Return FieldNames.OpenRecordSelect

    End Function

    ''' <summary>
    ''' The setter creates a row if none exists, copies the dictionary in, and then derives the
    ''' record state from it. For example, CurrencyId 12 gives OldId 12 and mbIsNew False, so the
    ''' next save issues an UPDATE WHERE CurrencyId = 12; CurrencyId 0 makes it an insert.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

            If mDataRow Is Nothing Then NewData()

            RecordDataToDataRow(value, mDataRow)

            OldId = Me.ID
            mbIsNew = CInt(mDataRow.Item(FieldNames.CurrencyId)) = 0
            RecordIsDeleted = Not (DeletedDate = Constants.EmptyDateValue)

        End Set

    End Property
    ''' <summary>
    ''' Defaults make a fresh row read 0, "", "" and EmptyDateValue for key, code, description and
    ''' DeletedDate. CreatedDateTime has no default and starts as DBNull, which is why its getter
    ''' checks for DBNull.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        With mDataTable.Columns
            .Add(New DataColumn(FieldNames.CurrencyId, GetType(Integer)) With {.DefaultValue = 0})
            .Add(New DataColumn(FieldNames.CurrencyCode, GetType(String)) With {.DefaultValue = ""})
            .Add(New DataColumn(FieldNames.CurrencyDescription, GetType(String)) With {.DefaultValue = ""})
            .Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
            .Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})

        End With


    End Sub

    ''' <summary>
    ''' currencyId -1 returns 1 without querying. Otherwise both bounds use queryDate.StartOfDay, so
    ''' a CurrencyRate row matches when its StartDate is on or before that value and its EndDate on
    ''' or after it. When no row opens, Nothing is returned, which for Decimal is 0.
    ''' </summary>
    Public Shared Function GetCurrentExchangeRate(sysArgs As ISystemArguments, currencyId As Integer, queryDate As Date, tran As DbTransaction) As Decimal

        Dim rate As CurrencyRate = New CurrencyRate(sysArgs, tran)
        Dim filterArgs As CurrencyRate.FilterArguments = New CurrencyRate.FilterArguments

        If currencyId = -1 Then
            Return 1
        End If

        filterArgs.StartDate("<=") = queryDate.StartOfDay
        filterArgs.EndDate(">=") = queryDate.StartOfDay
        filterArgs.CurrencyId = currencyId

        Dim result = rate.OpenRecordByFilterArguments(filterArgs)

        If result.Result = MethodResultStatus.Success Then

            Return rate.Rate

        Else

            Return Nothing

        End If

    End Function

#End Region

End Class
