' Maps one row of the [dbo].[FairTradeRate] table, a rate per pack valid between a start date and
' an end date, onto a business object held in mDataRow of a one-table DataTable, and adds filtered
' listing, saving, deleting and reactivation on top of BaseBusinessClass. Properties read and
' write mDataRow directly. SaveRecord turns that row into a hand-written INSERT, or into an UPDATE
' guarded by the ConcurTimeStamp row version, and reads the new id and row version back through
' output parameters. For Azure and desktop clients, most data operations are handed whole to
' mSysArgs.DalvaVanProvider; every other client type runs the SQL shown here. OldId, mbIsNew and
' RecordIsDeleted are shared state that AddNew, Clone, RecordData and SaveRecord keep in step, and
' updates depend on OldId still holding the id the row was loaded under.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.CoolstoreMap

<System.Runtime.Serialization.DataContract>
Public Class FairTradeRate
    Inherits Torvovia.Core.BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "RatePerPack"
    Public Const ClassNameToText As String = "Fair Trade Rate"

    Public Const TABLE_NAME As String = "[dbo].[FairTradeRate]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Attached to the ConcurTimeStamp field when ValidateRecordUsingDatabase finds that the row
    ''' version this object holds no longer matches the stored one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Server-side base query for ListAsDataTable. The [Rate Per Pack] alias is the column name
    ''' callers see, and the ORDER BY text is kept separate so it can be passed to CreateCommand
    ''' apart from the filter text that CreateWhereFromArrayList builds.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT FairTradeRateId, RatePerPack As [Rate Per Pack] FROM [dbo].[FairTradeRate]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY RatePerPack"

    ''' <summary>
    ''' Typed filter builder. Each property writes or reads one condition, keyed by table name and
    ''' column, through the base SetFilter and GetFilterValue, and the optional arithOperator index
    ''' chooses the comparison; for example, StartDate("&lt;=") = d adds a StartDate condition using
    ''' &lt;= against d.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Maps to FairTradeRateId. RecordExists, OpenRecord, DeleteRecord, IsTimeStampCurrent and
        ''' SaveCheckedListData all locate a single row through this setter, after calling
        ''' ClearFilterParameters.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FairTradeRateId", 0)
            End Get

            Set(value As Integer)
                SetFilter(TABLE_NAME, "FairTradeRateId", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property RatePerPack(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Filters on the rate column through DISPLAY_FIELDNAME, so renaming that constant
                ' also renames the filtered column.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FairTradeRate.DISPLAY_FIELDNAME, 0D)
            End Get

            Set(value As Decimal)
                SetFilter(TABLE_NAME, FairTradeRate.DISPLAY_FIELDNAME, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property StartDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "StartDate", Date.MinValue)
            End Get

            Set(value As Date)
                SetFilter(TABLE_NAME, "StartDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to condition on StartDate through the base SetDateRange instead of a single
        ''' comparison operator; the EndDate, DeletedDate and CreatedDateTime range setters below
        ''' follow the same pattern.
        ''' </summary>
        Public Sub StartDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

            SetDateRange(TABLE_NAME, "StartDate", fromDate, toDate)
        End Sub


        Public Property EndDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "EndDate", Date.MinValue)
            End Get

            Set(value As Date)
                SetFilter(TABLE_NAME, "EndDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub EndDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

            SetDateRange(TABLE_NAME, "EndDate", fromDate, toDate)
        End Sub


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get

            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub


        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get

            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub


        ''' <summary>
        ''' IsTimeStampCurrent uses this binary filter to pair the row id with the row version the
        ''' object was loaded with.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get

            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every instance, including the short-lived ones this class creates inside its own
        ''' methods, starts with the base default DeletedDate parameter before any caller filter is
        ''' set.
        ''' </summary>
        Public Sub New()

            MyBase.New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Column-name constants. OpenRecordSelect lists the same seven columns, in the same order, as
    ''' ToArray, and FairTradeRates, ListAsFairTradeRates and GetOpenRecordSelect use it as the
    ''' select before any filter is applied.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "FairTradeRateId"
        Public Const FairTradeRateId As String = "FairTradeRateId"
        Public Const RatePerPack As String = "RatePerPack"
        Public Const StartDate As String = "StartDate"
        Public Const EndDate As String = "EndDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT " & _
            " FairTradeRateId," & _
            " RatePerPack," & _
            " StartDate," & _
            " EndDate," & _
            " DeletedDate," & _
            " CreatedDateTime," & _
            " ConcurTimeStamp" & _
            " FROM [dbo].[FairTradeRate]"

        ''' <summary>
        ''' Id is an alias of FairTradeRateId, so the array holds each of the seven columns once.
        ''' InitDataRow and GetFieldNames hand this list on, and it matches the columns built in
        ''' mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()

            Return New String() {FairTradeRateId, RatePerPack, StartDate, EndDate, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class

    ''' <summary>
    ''' Gives base-class code this class's typed filter, which already carries its default
    ''' DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments

        Return New FairTradeRate.FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property used in a filter expression into its column. ID maps to
    ''' FairTradeRateId and the other six properties map to the column of the same name, so a
    ''' MemberInfo for RatePerPack yields "RatePerPack". Any other member, such as
    ''' UniqueDescription, raises NotSupportedException naming that member.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Dim memberName As String = m.Name

        Select Case memberName
            Case "ID"
                Return "FairTradeRateId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "StartDate"
                Return "StartDate"
            Case "EndDate"
                Return "EndDate"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & memberName & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Delegates to UniqueDescription, so converting a record to a string shows its rate.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The text is the rate alone, produced by Decimal.ToString under the current culture; a rate
    ''' of 1.5 therefore shows as "1.5" or "1,5" depending on the decimal separator.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As StringBuilder = New StringBuilder

            If (sb.Length > 0) Then
                sb.Append(", ")
            End If
            sb.Append(RatePerPack.ToString())
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "FairTradeRateId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "FairTradeRateId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return FairTradeRate.DISPLAY_FIELDNAME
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

    ''' <summary>
    ''' A DBNull id reads as a boxed Integer 0, which is the value OpenRecord and the RecordData
    ''' setter treat as no stored record. Writing Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("FairTradeRateId")) Then
                Return 0
            Else
                Return mDataRow("FairTradeRateId")
            End If
        End Get

        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("FairTradeRateId") = DBNull.Value
            Else
                mDataRow("FairTradeRateId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads straight from mDataRow with CType. The column defaults to 0 in mDataTableInit, and
    ''' ValidateRecord rejects exactly 0 while accepting any other value, including negative ones.
    ''' </summary>
    <DisplayName("Rate Per Pack")>
    <RadPropertyKey("[dbo].[FairTradeRate]", "RatePerPack")>
    <StringLength(12)>
    <Required(ErrorMessage:="Rate Per Pack is required")> _
    Public Property RatePerPack() As Decimal
        ' [Decimal]
        Get

            Return CType(mDataRow(FairTradeRate.DISPLAY_FIELDNAME), Decimal)
        End Get

        Set(ByVal value As Decimal)

            mDataRow(FairTradeRate.DISPLAY_FIELDNAME) = value
        End Set
    End Property


    ''' <summary>
    ''' New rows default to Today, evaluated when mDataTableInit builds the table.
    ''' HasUniqueDatePeriod and GetFairTradeRateByDate both treat this value as the inclusive start
    ''' of the period.
    ''' </summary>
    <DisplayName("Start Date")>
    <RadPropertyKey("[dbo].[FairTradeRate]", "StartDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <Required(ErrorMessage:="Start Date is required")> _
    Public Property StartDate() As Date
        ' [DateTime]
        Get

            Return CType(mDataRow("StartDate"), Date)
        End Get

        Set(ByVal value As Date)

            mDataRow("StartDate") = value
        End Set
    End Property


    ''' <summary>
    ''' Inclusive end of the period. New rows default to a far-future date, so a rate saved without
    ''' an explicit end date overlaps, in HasUniqueDatePeriod, any other rate that starts after it.
    ''' </summary>
    <DisplayName("End Date")>
    <RadPropertyKey("[dbo].[FairTradeRate]", "EndDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <Required(ErrorMessage:="End Date is required")> _
    Public Property EndDate() As Date
        ' [DateTime]
        Get

            Return CType(mDataRow("EndDate"), Date)
        End Get

        Set(ByVal value As Date)

            mDataRow("EndDate") = value
        End Set
    End Property


    ''' <summary>
    ''' The setter turns Nothing (the default Date) into Constants.EmptyDateValue before storing it,
    ''' and recomputes RecordIsDeleted on every write. Assigning EmptyDateValue, as ReActivateRecord
    ''' does, therefore also marks the object as not deleted.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[FairTradeRate]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        ' [DateTime]
        Get

            Return CType(mDataRow("DeletedDate"), Date)
        End Get

        Set(ByVal value As Date)
            If (value = Nothing) Then

                value = Constants.EmptyDateValue
            End If

            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)

            mDataRow("DeletedDate") = value
        End Set
    End Property


    ''' <summary>
    ''' Read-only here. AddNew stamps the value with local Date.Now, the INSERT never sends it, and
    ''' a DBNull value reads back as Nothing, which is the default Date.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[FairTradeRate]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        ' [DateTime]
        Get

            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CType(mDataRow("CreatedDateTime"), Date)
            End If
        End Get
    End Property


    ''' <summary>
    ''' Row version used for optimistic concurrency. It is sent as input on an update, replaced from
    ''' the output parameter after each successful save, and compared by IsTimeStampCurrent; a
    ''' DBNull value, as on a row not yet inserted, reads as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[FairTradeRate]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        ' [System.Byte()]
        Get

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


    ''' <summary>
    ''' Turns the object into an unsaved record. mbIsNew sends the next save down the INSERT path,
    ''' OldId 0 means no stored row is targeted, and CreateDataRow supplies the column defaults from
    ''' mDataTableInit before CreatedDateTime and DeletedDate are set explicitly.
    ''' </summary>
    Public Overrides Sub AddNew()
        ' Create a new class
        ' do not make a DB call here.

        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = CreateDataRow()

        ' init any non-zero or non-empty values
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column value of the current row but clears the id and OldId and sets mbIsNew, so
    ''' the next SaveRecord inserts a copy under a new identity. The source row is still stored with
    ''' the same dates, so HasUniqueDatePeriod reports an overlap until the copy's dates are
    ''' changed.
    ''' </summary>
    Public Overrides Sub Clone()
        ' Copy the existing data row and paste into a new data row.

        mbIsNew = True
        Me.OldId = 0
        mDataRow("FairTradeRateId") = 0
        ' Clear any values here.
    End Sub

    Public Overloads Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull counts as not existing and runs no query. Any other value is converted with CType to
    ''' Integer, so Nothing becomes 0 and a non-numeric string throws InvalidCastException.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then Return False

        Dim vFilterArgs As New FairTradeRate.FilterArguments

        With vFilterArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With

        Return RecordExists(vFilterArgs)
    End Function

    ''' <summary>
    ''' Creates a short-lived instance sharing mSysArgs and mDbTransaction only to obtain a blank
    ''' row with this class's column defaults, then passes that row and the field list to the base
    ''' overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        Dim tmpObject As FairTradeRate = New FairTradeRate(mSysArgs, mDbTransaction)
        Dim tmpDataRow As DataRow = tmpObject.mDataTable.NewRow
        InitDataRow(dataRow, tmpDataRow, FairTradeRate.FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()

        Return FairTradeRate.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt of 0, of Nothing or of "0" all give 0, so each of these fails at once without a query.
    ''' Any other id is looked up through OpenRecordByFilterArguments using an Id-only filter.
    ''' </summary>
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult

        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim vFilterArgs As New FairTradeRate.FilterArguments

        With vFilterArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With

        Return OpenRecordByFilterArguments(vFilterArgs)
    End Function

    ''' <summary>
    ''' Gets one record as defined with the supplied filter arguments.
    ''' </summary>
    ''' <param name="filterArgs">Object populated with search filters</param>
    ''' <returns>IMethodResult</returns>
    ''' <remarks></remarks>
    Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overloads Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult

        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The server-side save runs in a fixed order: in-memory validation, the database checks, an
    ''' early success when nothing changed, the INSERT or guarded UPDATE, reading back the id and
    ''' row version, then audit, AcceptChanges and broadcast. The action is fixed from mbIsNew
    ''' before anything runs, so a new record is audited and broadcast as Create even though mbIsNew
    ''' is cleared at the end.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim result As Torvovia.Interfaces.IMethodResult
        Dim methodResult As New MethodResult()
        Dim errors As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.Create
        Else
            action = IObjectEvents.zalbeRexAction.Update
        End If

        ' Only Azure and desktop clients are listed. For them the provider performs the save and a
        ' failure comes back as ValidationFailed with the provider's ErrorMessage; any other
        ' ClientType falls through the Select Case into the direct database code below.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.IsAzureClient,
                ISystemArguments.ClientTypeIndex.IsDesktopClient
                ' THIS CODE is the same as the WEB server code which is further below.
                ' Any CHANGES made to this file should also be copied down to the 
                ' web server SAVE method in this file further below.
                methodResult = New MethodResult
                If (mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult.ErrorMessage) = True) Then
                    If (broadCastEvents) Then

                        Broadcast(action, ID)
                    End If

                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.ValidationFailed
                End If

                result = methodResult

                Return result
                ' THIS CODE is the same as the WEB server code which is further above ^^^.
        End Select

        ' Cleared first, so that a caller sees ReOpenRequired as True only when this particular
        ' save lost a concurrency race.
        Me.ReOpenRequired = False

        ' Validate this record.
        errors = ValidateRecord()
        ' The database checks run inside Try so that a failed query becomes an error MethodResult
        ' rather than an exception. Their messages join the ValidateRecord list, so all problems
        ' come back in one result.
        Try
            ValidateRecordUsingDatabase(errors)
        Catch ex As Exception
            Return New MethodResult("Error Saving Fair Trade Rate", ex)
        End Try

        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' With no pending changes the save reports success without touching the database, so no
        ' audit, broadcast or row-version refresh takes place.
        If Me.HasChanges = False Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try

            Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' On the update path, zero affected rows means no row matched both @WhereId and the
            ' ConcurTimeStamp that was sent, so the row changed or disappeared after it was
            ' loaded. ReOpenRequired tells the caller to reload before trying again.
            If (ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0) Then

                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotUpdatedByAnotherUser)
            End If

            ' Only the INSERT needs the identity read back; on an update, ReturnId just repeats
            ' @WhereId.
            If mbIsNew Then
                mDataRow("FairTradeRateId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
            End If

            ' The test is on a non-empty literal, so this branch runs on every successful save.
            ' The row version from the output parameter replaces the one that was sent; keeping
            ' the old one would make the next UPDATE match no row.
            If ("ConcurTimeStamp".Length > 0) Then

                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            End If

            ' The audit runs before AcceptChanges, while the DataRow still holds both its original
            ' and its current versions. AcceptChanges then marks the row as unchanged.
            SaveRecordAudit(action)
            mDataRow.AcceptChanges()

            If (broadCastEvents) Then
                Broadcast(action, ID)
            End If

            ' OldId takes the saved id so that the next UPDATE's @WhereId targets this row.
            ' mbIsNew is cleared last, after the audit and broadcast have already used the Create
            ' action.
            Me.OldId = ID
            mbIsNew = False
            methodResult.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
            methodResult = New MethodResult("Error Saving Fair Trade Rate", ex)
        End Try

        result = methodResult

        Return result

    End Function


    ''' <summary>
    ''' The server path walks checkedValues and then unCheckedValues with one reused filter, and
    ''' returns the first unsuccessful result immediately, so items handled before that failure stay
    ''' handled as far as this method is concerned. Each checked id with no matching row leads to
    ''' AddNew and SaveRecord(False) on this same instance, replacing its current row. Each
    ''' unchecked id with a matching row is removed through DeleteRecordsByFilterArguments.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.IsAzureClient,
                ISystemArguments.ClientTypeIndex.IsDesktopClient
                ' THIS CODE is the same as the WEB server code which is further below.
                ' Any CHANGES made to this file should also be copied down to the 
                ' web server code in this file further below.
                Dim result As New MethodResult()
                If (mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) = True) Then

                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.ValidationFailed
                End If

                Return result
                ' THIS CODE is the same as the WEB server code which is further above ^^^.
        End Select

        Dim fltArgsFairTradeRate As New FairTradeRate.FilterArguments
        Dim parentHiddenId As Integer = CType(parentId, Integer)
        Dim fTrtId As Integer
        Dim indx As Integer

        With fltArgsFairTradeRate
            ' Add each new record to this organisation.
            For indx = 0 To checkedValues.Length - 1
                ' The Id for each radio row and checkbox row is just a single value.
                fTrtId = CInt((checkedValues(indx)))

                .ClearFilterParameters()
                .Id = fTrtId
                ' Check if this record already exists, if not then create it.
                If (Me.RecordExists(fltArgsFairTradeRate) = False) Then
                    Me.AddNew()
                    Dim result As IMethodResult = Me.SaveRecord(False)
                    If (result.Result <> IMethodResult.MethodResultStatus.Successful) Then

                        Return result
                    End If
                End If
            Next indx

            ' Delete each unchecked record from this organisation.
            For indx = 0 To unCheckedValues.Length - 1
                ' The Id for each radio row and checkbox row is just a single value.
                fTrtId = CInt((unCheckedValues(indx)))

                .ClearFilterParameters()
                .Id = fTrtId
                ' Delete this record if it exists.
                If (Me.RecordExists(fltArgsFairTradeRate) = True) Then
                    ' EnforceDelete is set on this instance and stays set after the method
                    ' returns. A later DeleteRecord on the same object therefore skips its
                    ' already-deleted shortcut.
                    Me.EnforceDelete = True
                    Dim result As Torvovia.Interfaces.IMethodResult = Me.DeleteRecordsByFilterArguments(fltArgsFairTradeRate, False, True)
                    If (result.Result <> IMethodResult.MethodResultStatus.Successful) Then
                        ' Something has gone wrong perhaps a validation issue. Must exit this sub here. 

                        Return result
                    End If
                End If
            Next indx
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get

            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The choice between INSERT and UPDATE follows mbIsNew, while bIsInsert, which SaveRecord
    ''' passes as that same mbIsNew, decides the direction of the timestamp parameter; the two have
    ''' to agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim cmd As DbCommand
        If mbIsNew Then
            cmd = Me.CreateInsertDbCommand(myDb)
        Else
            cmd = Me.CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    ''' <summary>
    ''' Inserts only the four caller-set columns; FairTradeRateId and ConcurTimeStamp are produced
    ''' by the database, and CreatedDateTime is not sent. The trailing SELECT reads the new identity
    ''' through SCOPE_IDENTITY, which sees only identities created in this batch's scope, together
    ''' with the new row version, into the output parameters that SaveRecord reads.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sql As StringBuilder = New StringBuilder
        sql.Append("INSERT INTO [dbo].[FairTradeRate](")
        sql.Append(FairTradeRate.DISPLAY_FIELDNAME)
        sql.Append(", StartDate")
        sql.Append(", EndDate")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @RatePerPack")
        sql.Append(", @StartDate")
        sql.Append(", @EndDate")
        sql.Append(", @DeletedDate")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FairTradeRate] WHERE FairTradeRateId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

        Dim sql As StringBuilder = New StringBuilder
        sql.Append("UPDATE [dbo].[FairTradeRate] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE FairTradeRateId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FairTradeRate] WHERE FairTradeRateId=@WhereId")

        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' The key is OldId, not ID, so the UPDATE targets the id the row was loaded or last saved
        ' under, even if the id column was changed in memory.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)

        Return cmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, FairTradeRate.DISPLAY_FIELDNAME, DbType.Decimal, Me.RatePerPack)
        myDb.AddInParameter(myDbCommand, "StartDate", DbType.DateTime, Me.StartDate)
        myDb.AddInParameter(myDbCommand, "EndDate", DbType.DateTime, Me.EndDate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        Dim p As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = ConcurTimeStamp
        End If
        ' ReturnId is added for both commands because both SQL texts assign it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks only in-memory values and keys each failure by its column name: a RatePerPack of
    ''' exactly 0, or a StartDate or EndDate equal to Constants.EmptyDateValue. Because the column
    ''' defaults are Today and a far-future date, a fresh row fails only on the rate.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        Dim results As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

        If Me.RatePerPack = 0 Then

            results.Add(New ValidateRecordResult(FairTradeRate.DISPLAY_FIELDNAME, "Rate Per Pack must be specified."))
        End If

        If Me.StartDate = Constants.EmptyDateValue Then

            results.Add(New ValidateRecordResult("StartDate", "Start Date must be specified."))
        End If

        If Me.EndDate = Constants.EmptyDateValue Then

            results.Add(New ValidateRecordResult("EndDate", "End Date must be specified."))
        End If

        Return results
    End Function

    ''' <summary>
    ''' Both checks query the database, which is why SaveRecord wraps this call in Try. The
    ''' timestamp check gives a readable conflict message before the guarded UPDATE runs, and the
    ''' UPDATE's WHERE still catches a change that slips in between the two.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))

        If (Me.IsTimeStampCurrent() = False) Then

            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

        If (Not HasUniqueDatePeriod()) Then

            errors.Add(New Torvovia.Core.ValidateRecordResult("StartDate", "A Fair Trade Rate already exists for this date period."))
        End If
    End Sub

    ''' <summary>
    ''' Pairs OldId, the id the row was loaded under, with the cached row version, and lets the base
    ''' overload test that pair against the table. The leading length test is on a non-empty
    ''' literal, so this filter is always built.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If ("ConcurTimeStamp".Length = 0) Then

            Return True
        End If

        Dim filterArgs As New FairTradeRate.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .Id = CType(OldId, Integer)
            .ConcurTimeStamp = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' value.Equals(0) matches only a boxed Integer 0, so a Long 0 or the string "0" goes on to
    ''' OpenRecord and fails there, while Nothing throws NullReferenceException here. On the server
    ''' path the record is opened into this instance, vetted by DeleteRecordOK, its children
    ''' handled, the delete command run, and then the audit and broadcast done.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where FairTradeRateId has not been specified.")
        End If

        Dim result As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.IsAzureClient,
                ISystemArguments.ClientTypeIndex.IsDesktopClient
                ' THIS CODE is the same as the WEB server code which is further below.
                ' Any CHANGES made to this file should also be copied down to the 
                ' web server SAVE method in this file further below.
                result = New MethodResult
                If (mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) = True) Then
                    If (broadCastEvents) Then

                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.ValidationFailed
                End If

                Return result
                ' THIS CODE is the same as the WEB server code which is further above ^^^.
        End Select

        Try
            ' OpenRecord replaces this instance's row with the stored one, so the test below reads
            ' the stored DeletedDate and compares it with the server's date rather than the local
            ' clock.
            result = OpenRecord(value)
            ' Do not Delete any more than once, because the DeletedDate would then change.
            If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False) Then

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then

                Return result
            End If

            ' ignoreWarnings is passed as True here, so on this path only an error message from
            ' DeleteRecordOK can stop the delete.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then

                Return result
            End If

            ' DeleteChildren in this class returns Successful for any id.
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then

                Return result
            End If

            Dim fltArgs As New FairTradeRate.FilterArguments
            With fltArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer)

                ' The command comes from the base CreateDeleteDbCommand, built from the Id-only
                ' filter.
                Using cmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(fltArgs)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                End Using
            End With

            Me.RecordIsDeleted = True
            Me.DeleteRecordAudit()

            If (broadCastEvents) Then

                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            ' SQL Server error 547 is turned into the application's foreign key constraint
            ' message; any other failure, including exceptions that are not from SQL, is reported
            ' with its own message.
            If TypeOf ex Is SqlException Then
                If CType(ex, SqlException).Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Fair Trade Rate' Record: " & ex.Message, ex)
        End Try

    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim result As IMethodResult
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.IsAzureClient,
                ISystemArguments.ClientTypeIndex.IsDesktopClient
                ' THIS CODE is the same as the WEB server code which is further below.
                ' Any CHANGES made to this file should also be copied down to the 
                ' web server SAVE method in this file further below.
                If (mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) = True) Then

                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methodResult.Result = IMethodResult.MethodResultStatus.Failed
                End If

                result = methodResult

                Return result
                ' THIS CODE is the same as the WEB server code which is further above ^^^.
        End Select

        Dim tbleCaption As String = ClassNameAsWords

        ' The server-side outcome is chosen in this order: an error message returns the result as
        ' it is; ignoreWarnings returns a new success; a warning returns the result still marked
        ' Failed; otherwise the result becomes successful. Len counts a Nothing message as length
        ' 0.
        If Len(methodResult.ErrorMessage) > 0 Then

            result = methodResult

        ElseIf ignoreWarnings Then

            result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(methodResult.WarningMessage) > 0 Then

            result = methodResult
        Else

            methodResult.Result = IMethodResult.MethodResultStatus.Successful
            result = methodResult
        End If

        Return result
    End Function

    ''' <summary>
    ''' The worker instance handed to the base overload is built from mSysArgs alone, so it does not
    ''' share this object's mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult

        Return DeleteRecordsByIds(New FairTradeRate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' A fresh filter carries only the constructor's default DeletedDate parameter, so the base
    ''' removes whatever rows that default selects, with no broadcast and with warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        Dim fltArgs As New FairTradeRate.FilterArguments

        Return DeleteRecordsByFilterArguments(fltArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Try
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Fair Trade Rate", ex)

        End Try

    End Function

    Private Function GetDeleteFilterArguments() As FairTradeRate.FilterArguments
        Dim fltArgs As New FairTradeRate.FilterArguments
        If Me.EnforceDelete Then
            fltArgs.ClearFilterParameters()
        End If

        Return fltArgs
    End Function


    ''' <summary>
    ''' Works on a separate instance, so this object's own row is left untouched. Clearing
    ''' DeletedDate also resets RecordIsDeleted, and SaveRecord runs every check, including the
    ''' overlap test, so reactivation throws InvalidOperationException if another rate now covers
    ''' the same dates.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If ("DeletedDate".Length = 0) Then

            Return
        End If

        Dim fairTradeRateRecord As New FairTradeRate(mSysArgs, mDbTransaction)

        Dim result As Torvovia.Interfaces.IMethodResult = fairTradeRateRecord.OpenRecord(value)

        If (result.Result <> IMethodResult.MethodResultStatus.Successful) Then

            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ' Child reactivation receives a time one minute before the stored deletion time; a
        ' deletion recorded at 10:05 passes 10:04.
        Dim origDeletedDate As Date = fairTradeRateRecord.DeletedDate.AddMinutes(-1)

        fairTradeRateRecord.DeletedDate = Constants.EmptyDateValue

        result = fairTradeRateRecord.SaveRecord()

        If (result.Result <> IMethodResult.MethodResultStatus.Successful) Then

            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, origDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub


    ''' <summary>
    ''' Runs the full-column select with the filter and wraps each DataRow in a new instance sharing
    ''' mSysArgs and mDbTransaction. The result is an in-memory array exposed as IQueryable, so any
    ''' further LINQ operators run in memory, not as SQL.
    ''' </summary>
    Public Function FairTradeRates() As IQueryable(Of FairTradeRate)

        Return FairTradeRates(New FairTradeRate.FilterArguments)
    End Function

    Private Function FairTradeRates(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of FairTradeRate)

        Dim lst As New System.Collections.Generic.List(Of FairTradeRate)
        Dim datTable As DataTable
        Dim initialSelect As String = FairTradeRate.FieldNames.OpenRecordSelect
        Dim orderBySql As String = String.Empty

        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, initialSelect, orderBySql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Dim tmp As FairTradeRate

        For Each dRow As DataRow In datTable.Rows

            tmp = New FairTradeRate(mSysArgs, mDbTransaction)
            tmp.OpenRecordByDataRow(dRow)
            lst.Add(tmp)
        Next dRow

        Return lst.ToArray().AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FairTradeRate.FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is accepted; any other value throws
    ''' NotImplementedException. The returned table has the columns FairTradeRateId and [Rate Per
    ''' Pack], ordered by RatePerPack.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.IsAzureClient,
                ISystemArguments.ClientTypeIndex.IsDesktopClient

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim initialSelect As String
        Dim orderbyClause As String
        Dim optionalWhereClause As String

        Select Case filterArgs.OptionalStringArgument

            Case ""

                initialSelect = FairTradeRate.LIST_SQL
                orderbyClause = FairTradeRate.LIST_SQL_ORDER_BY
                optionalWhereClause = ""

            Case Else

                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' Turns the filter's parameters into WHERE text, which is passed to CreateCommand together
        ' with the select, the ORDER BY and the optional extra clause.
        Dim strFilter As String = CreateWhereFromArrayList(filterArgs)

        Dim datTable As DataTable

        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, initialSelect, strFilter, orderbyClause, optionalWhereClause)

            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)

        End Using

        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FairTradeRate.FilterArguments)
    End Function

    ''' <summary>
    ''' Follows the same rule on OptionalStringArgument. The combo list aliases the id as [ID] and
    ''' the rate as [Rate Per Pack], sorted by ascending rate, and unlike ListAsDataTable this
    ''' method does not branch on client type.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim initialSelect As String
        Dim orderBySql As String
        Dim extraTablesSql As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                extraTablesSql = ""
                orderBySql = ""
                initialSelect = "SELECT " & _
                    " [dbo].[FairTradeRate].FairTradeRateId As [ID]," & _
                    " [dbo].[FairTradeRate].RatePerPack AS [Rate Per Pack]" & _
                    " FROM [dbo].[FairTradeRate]"
                orderBySql = " ORDER BY " & FairTradeRate.TABLE_NAME & ".RatePerPack ASC"

            Case Else

                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strFilter As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, initialSelect, strFilter, orderBySql, extraTablesSql)
    End Function


    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim uniqueColumns() As String = {}
        uniqueColumns = GetMappedFieldNames(uniqueColumns)

        Return IsRecordUniqueInDataTable(datTable, row, uniqueColumns)
    End Function

    ''' <summary>
    ''' Gets everything for every record as defined with the supplied filter arguments.
    ''' </summary>
    ''' <param name="filterArgs">Object populated with search filters</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object

        Dim orderBySql As String = String.Empty

        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Gets everything for every record as defined with the supplied filter arguments.
    ''' </summary>
    ''' <param name="filterArgs">Object populated with search filters</param>
    ''' <param name="orderBySql">Override the standard order</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter is replaced by a fresh FilterArguments, carrying its default
        ' DeletedDate parameter, before OptionalStringArgument is read.
        If IsNothing(filterArgs) Then

            filterArgs = New FairTradeRate.FilterArguments
        End If

        Dim initialSelect As String
        Dim optionalWhereClause As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The grid columns carry display aliases and include ConcurTimeStamp but not
                ' CreatedDateTime. An empty orderBySql, as passed by the one-argument overload,
                ' adds no ORDER BY of its own.
                initialSelect = "SELECT" & _
                    " [dbo].[FairTradeRate].FairTradeRateId AS [ID]," & _
                    " [dbo].[FairTradeRate].RatePerPack AS [Rate Per Pack]," & _
                    " [dbo].[FairTradeRate].StartDate AS [Start Date]," & _
                    " [dbo].[FairTradeRate].EndDate AS [End Date]," & _
                    " [dbo].[FairTradeRate].DeletedDate AS [Deleted Date]," & _
                    " [dbo].[FairTradeRate].ConcurTimeStamp AS [Concur Time Stamp]" & _
                    " FROM [dbo].[FairTradeRate] "
                optionalWhereClause = ""
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim strFilter As String = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, initialSelect, strFilter, orderBySql, optionalWhereClause)
    End Function

    ''' <summary>
    ''' The server path defines no fetch names, so every fetchName, including an empty one, throws
    ''' NotImplementedException naming this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.IsAzureClient,
                ISystemArguments.ClientTypeIndex.IsDesktopClient

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName

            Case Else
                Throw New NotImplementedException(String.Concat("FetchName = ", fetchName, " is not supported for ", Me.GetType.Name))
        End Select

    End Function

    ''' <summary>
    ''' No server-side operations exist here, so for any methodName errmsg is filled and False is
    ''' returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.IsAzureClient,
                ISystemArguments.ClientTypeIndex.IsDesktopClient

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName

            Case Else

                errmsg = String.Concat("MethodName = ", methodName, " is not supported for ", Me.GetType.Name)
                Return False

        End Select
    End Function

    ''' <summary>
    ''' The dataset is analyzed by this function. It then decides what server side
    ''' function to call and with what parameters.
    ''' </summary>
    ''' <param name="fetchName">Name of the function to execute</param>
    ''' <param name="dsData">Data required to process the request</param>
    ''' <param name="errMsg">An error message (returned to caller)</param>
    ''' <returns>True if successful</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        ' Only the listed client types hand the DataSet to the provider; on the server path no
        ' fetchName is recognised.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.IsAzureClient,
                ISystemArguments.ClientTypeIndex.IsDesktopClient

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName

            Case Else

                errMsg = String.Concat("FetchName = ", fetchName, " is not supported for ", Me.GetType.Name)
                Return False

        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing as the filter straight to CreateCommand, unlike FairTradeRates, which builds
    ''' a fresh FilterArguments with its default DeletedDate parameter. The result is a List, not an
    ''' IQueryable.
    ''' </summary>
    Public Function ListAsFairTradeRates() As System.Collections.Generic.List(Of FairTradeRate)

        Return ListAsFairTradeRates(Nothing)
    End Function

    Private Function ListAsFairTradeRates(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of FairTradeRate)

        Dim lst As New System.Collections.Generic.List(Of FairTradeRate)
        Dim datTable As DataTable
        Dim initialSelect As String = FairTradeRate.FieldNames.OpenRecordSelect
        Dim orderBySql As String = String.Empty

        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, initialSelect, orderBySql)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        Dim tmp As FairTradeRate

        For Each dRow As DataRow In datTable.Rows

            tmp = New FairTradeRate(mSysArgs, mDbTransaction)
            tmp.OpenRecordByDataRow(dRow)
            lst.Add(tmp)
        Next dRow

        Return lst
    End Function

    Public Function ListAsFairTradeRatesWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As System.Collections.Generic.List(Of FairTradeRate)

        Dim lst As New System.Collections.Generic.List(Of FairTradeRate)
        ' Rows come from the base FetchListWithProperties cast to a DataTable, and each one
        ' becomes a new instance through OpenRecordByDataRow.
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        Dim tmp As FairTradeRate

        For Each dRow As DataRow In datTable.Rows

            tmp = New FairTradeRate(mSysArgs, mDbTransaction)
            tmp.OpenRecordByDataRow(dRow)
            lst.Add(tmp)
        Next dRow

        Return lst
    End Function


    ''' <summary>
    ''' Each of the five ByDeletedDate helpers builds a fresh filter requiring DeletedDate to be at
    ''' or after value, then hands it to the matching queryable, table, list, combo or count method.
    ''' </summary>
    Public Function FairTradeRatesByDeletedDate(ByVal value As Date) As IQueryable(Of FairTradeRate)

        Dim filterArgs As New FairTradeRate.FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return FairTradeRates(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FairTradeRate.FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsFairTradeRatesByDeletedDate(ByVal value As Date) As System.Collections.Generic.List(Of FairTradeRate)

        Dim filterArgs As New FairTradeRate.FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return ListAsFairTradeRates(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FairTradeRate.FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New FairTradeRate.FilterArguments

        filterArgs.DeletedDate(">=") = value

        Return RecordCount(filterArgs)
    End Function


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

    ''' <summary>
    ''' Runs the base setup first, then sets ClassNameAsWords, which DeleteRecord uses in its error
    ''' text, and UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = FairTradeRate.ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String

        Return FairTradeRate.FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The setter rebuilds state from a dictionary: a missing row is created first, OldId takes the
    ''' incoming id so that a later UPDATE targets it, an id of 0 marks the record as new, and
    ''' RecordIsDeleted follows DeletedDate.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get

            Return DataRowToRecordData(mDataRow)
        End Get

        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

            If (mDataRow Is Nothing) Then Me.NewData()
            RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID()
            mbIsNew = (CInt(mDataRow("FairTradeRateId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property


    ''' <summary>
    ''' Initialize table to hold all the data from this record
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()
        ' The types and defaults set here are what new rows from this table start with: id 0, rate
        ' 0, StartDate as of the day the table was built, a far-future EndDate, EmptyDateValue for
        ' DeletedDate, and DBNull for CreatedDateTime and ConcurTimeStamp.
        Dim dCol As DataColumn

        mDataTable = New DataTable
        With mDataTable

            dCol = New DataColumn("FairTradeRateId", GetType(Integer))
            dCol.DefaultValue = 0
            .Columns.Add(dCol)

            dCol = New DataColumn(DISPLAY_FIELDNAME, GetType(Decimal))
            dCol.DefaultValue = 0
            .Columns.Add(dCol)

            dCol = New DataColumn("StartDate", GetType(Date))
            dCol.DefaultValue = Today
            .Columns.Add(dCol)

            dCol = New DataColumn("EndDate", GetType(Date))
            dCol.DefaultValue = New Date(2099, 12, 31, 0, 0, 0, 0)
            .Columns.Add(dCol)

            dCol = New DataColumn("DeletedDate", GetType(Date))
            dCol.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dCol)

            dCol = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(dCol)

            dCol = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dCol.DefaultValue = Nothing
            .Columns.Add(dCol)

        End With
    End Sub

    ''' <summary>
    ''' Counts other rows whose period overlaps this one, with both ends inclusive. The first clause
    ''' catches a stored period that contains the new start, the second one that contains the new
    ''' end, and the third one that lies wholly inside the new period. For a stored period from day
    ''' 10 to day 20, a new period from day 20 to day 25 overlaps on day 20 through the first
    ''' clause, while one from day 21 to day 25 matches no clause.
    ''' </summary>
    Private Function HasUniqueDatePeriod() As Boolean
        Dim sqlSelect As String = "
            SELECT
            COUNT(*) FROM FairTradeRate
            WHERE
            (
            (StartDate <= @StartDate AND EndDate >= @StartDate)
            OR (EndDate >= @EndDate AND StartDate <= @EndDate)
            OR (StartDate >= @StartDate AND EndDate <= @EndDate)
            )
            AND FairTradeRateId <> @FairTradeRateId;
        "

        Dim filterArguments As New List(Of IFilterParameter)
        filterArguments.Add(New FilterParameter("StartDate", DbType.Date, Me.StartDate))
        filterArguments.Add(New FilterParameter("EndDate", DbType.DateTime, Me.EndDate))
        ' The ID getter turns a DBNull id into 0, so for an unsaved record the id test leaves out
        ' only a stored row whose id is 0.
        filterArguments.Add(New FilterParameter("FairTradeRateId", DbType.Int32, CInt(Me.ID)))

        Try
            Using cmd As DbCommand = CreateCommand(mSysArgs, mDbTransaction, filterArguments, sqlSelect, "", "")
                Return (ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0) = 0)
            End Using
        Catch ex As Exception
            ' Any failure of the count query is passed on to the caller rather than being
            ' reported as an overlap.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Shared lookup of the rate in force on despatchDate, inclusive at both ends. Because the
    ''' comparison includes the time of day, a despatch later than midnight on the last day falls
    ''' outside a period whose EndDate is stored at midnight. When nothing matches, FirstOrDefault
    ''' returns Decimal's default of 0, a rate that ValidateRecord refuses to save on the server
    ''' path.
    ''' </summary>
    Public Shared Function GetFairTradeRateByDate(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments,
                                                  ByVal dbTrans As DbTransaction,
                                                  ByVal despatchDate As Date) As Decimal

        Dim fairTradeRateFiltArgs = New FairTradeRate.FilterArguments()

        fairTradeRateFiltArgs.StartDate("<=") = despatchDate
        fairTradeRateFiltArgs.EndDate(">=") = despatchDate

        ' The query selects only the rate column, through a new instance built on the caller's
        ' sysArgs and dbTrans, so the lookup can run inside a transaction the caller already has
        ' open.
        Return RadQueryBuilder.RadQueryBuilderUtils.BuildQuery(New FairTradeRate(sysArgs, dbTrans)).
            Select(Of FairTradeRate)(DISPLAY_FIELDNAME).
            ExecuteToList(Of Decimal)(0, fairTradeRateFiltArgs, False).FirstOrDefault()
    End Function

End Class
