' Maps one row of the [dbo].[CostAnalysisType] table onto a business object whose state lives in a
' single inherited DataRow, mDataRow, laid out by mDataTableInit. The row holds a code, a
' description, a created time, a concurrency timestamp and a deleted date. Reads are driven by
' FilterArguments, which records column, type, value and comparison operator for the base class to
' turn into SQL. Writes go through SaveRecord: field validation, a database check for duplicate
' codes and a stale timestamp, then an INSERT or a timestamp-guarded UPDATE whose output
' parameters refresh the key and timestamp. When mSysArgs names a web-service client type, saving,
' deleting, listing and generic operations go to mSysArgs.DalvaVanProvider instead of the local
' database. ReActivateRecord clears DeletedDate on a separate instance and saves it.
Imports System
Imports System.Linq
Imports System.Text
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Every typed property reads or writes a column of mDataRow. The names in FieldNames must
''' therefore match the columns built in mDataTableInit and the column lists of the hard-coded
''' SELECT statements.
''' </summary>
<DataContract()> _
Public Class CostAnalysisType
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Used as a filter column, as a case label in GetPropertysFieldName and as a DataColumn name.
    ''' It must keep the same text as FieldNames.CostAnalysisTypeDescription or those paths stop
    ''' lining up.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CostAnalysisTypeDescription"
    ''' <summary>
    ''' Copied into ClassNameAsWords by NewCommon, which the delete messages then read.
    ''' </summary>
    Public Const ClassNameToText As String = "Cost Analysis Type"
    ''' <summary>
    ''' Qualifies every filter parameter and property attribute. The literal SQL strings spell the
    ''' table name out separately, so renaming the table means changing both.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CostAnalysisType]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added against the ConcurTimeStamp field when IsTimeStampCurrent reports that the stored
    ''' timestamp no longer matches.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' ListAsDataTable passes this, a WHERE string built from the filter arguments, and
    ''' LIST_SQL_ORDER_BY to CreateCommand. The bracketed aliases become the column headers of the
    ''' returned table.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CostAnalysisTypeId, CostAnalysisTypeCode As [Cost Analysis Type Code], CostAnalysisTypeDescription As [Cost Analysis Type Description] FROM [dbo].[CostAnalysisType]"
    ''' <summary>
    ''' Begins with a space so it can follow the WHERE text directly.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CostAnalysisTypeDescription"

    Public Enum CostAnalysisTypeIndex As Integer
        Undefined = 0
        Standard = -1
        FreeOnBoard = 1
        ProductCost = 2 ' value not given by any caller
    End Enum

#Region " Class FilterArguments "
    ''' <summary>
    ''' Each property setter records one filter as table, column, DbType, value and operator, and
    ''' the getter reads it back or returns the given default. The operator is an optional index
    ''' argument, so .Id("&lt;&gt;") = 5 stores a not-equal filter on CostAnalysisTypeId, while
    ''' plain .Id = 5 uses "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Sub New()
            ' Every new instance starts with the base default DeletedDate parameter. Methods here
            ' that want a pure key or code match call ClearFilterParameters before setting their
            ' own filters.
            MyBase.AddDefaultDeletedDateParameter(CostAnalysisType.TABLE_NAME, "DeletedDate")
        End Sub
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no Id filter has been set.
                Return GetFilterValue(Of Integer)(CostAnalysisType.TABLE_NAME, "CostAnalysisTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CostAnalysisType.TABLE_NAME, "CostAnalysisTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property CostAnalysisTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(CostAnalysisType.TABLE_NAME, "CostAnalysisTypeCode", "")
            End Get
            Set(ByVal value As String)
                ' Code filters are sent as AnsiString parameters.
                SetFilter(CostAnalysisType.TABLE_NAME, "CostAnalysisTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CostAnalysisTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(CostAnalysisType.TABLE_NAME, CostAnalysisType.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(CostAnalysisType.TABLE_NAME, CostAnalysisType.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue stands for no filter having been set on this column.
                Return GetFilterValue(Of Date)(CostAnalysisType.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(CostAnalysisType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both ends of a CreatedDateTime range in one call, rather than two operator-based
        ''' assignments.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(CostAnalysisType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' IsTimeStampCurrent pairs this filter with an Id filter to ask whether the stored
                ' row still carries the timestamp held in memory.
                Return GetFilterValue(Of Byte())(CostAnalysisType.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(CostAnalysisType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' The ByDeletedDate methods below set this with ">=" to select rows deleted on or
                ' after a given date.
                Return GetFilterValue(Of Date)(CostAnalysisType.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(CostAnalysisType.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(CostAnalysisType.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

    End Class
#End Region

    ''' <summary>
    ''' Column names shared by the DataRow, the filters and the SQL builders. Id and
    ''' CostAnalysisTypeId hold the same text, so either names the key.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "CostAnalysisTypeId"

        Public Const CostAnalysisTypeId As String = "CostAnalysisTypeId"
        Public Const CostAnalysisTypeCode As String = "CostAnalysisTypeCode"
        Public Const CostAnalysisTypeDescription As String = "CostAnalysisTypeDescription"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const DeletedDate As String = "DeletedDate"
        ''' <summary>
        ''' Builds its column list from the ConcurTimeStamp constant and lists the same columns as
        ''' GetOpenRecordSelect.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CostAnalysisTypeId, CostAnalysisTypeCode, CostAnalysisTypeDescription, CreatedDateTime, " & ConcurTimeStamp & ", DeletedDate FROM [dbo].[CostAnalysisType]"

        Public Shared Function ToArray() As String()
            ' Keeps the same column order as mDataTableInit. InitDataRow and GetFieldNames both
            ' hand this list on.
            Return New String() {CostAnalysisTypeId, CostAnalysisTypeCode, CostAnalysisTypeDescription, CreatedDateTime, CostAnalysisType.FieldNames.ConcurTimeStamp, CostAnalysisType.FieldNames.DeletedDate}
        End Function
    End Class

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        ' Gives a caller that holds only the base type a filter object bound to this table.
        Return New CostAnalysisType.FilterArguments
    End Function

    ''' <summary>
    ''' Translates a member name used in a filter expression into its column. Only the key, which
    ''' must be named exactly "ID", and the five data columns are accepted; for example
    ''' CostAnalysisTypeDescription matches the DISPLAY_FIELDNAME case. Any other name throws
    ''' NotSupportedException rather than yielding an unfiltered query.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "CostAnalysisTypeId"
            Case "CostAnalysisTypeCode"
                Return "CostAnalysisTypeCode"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "DeletedDate"
                Return "DeletedDate"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#Region " Generated Code "
#Region " Public Functions "
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        ' Returning the code here means bound lists and debug views show the code value.
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' Returns the current CostAnalysisTypeCode as the record's descriptive text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(CostAnalysisTypeCode)
            Return sb.ToString
        End Get
    End Property
#End Region

#Region " Overrides "
    Public Overrides ReadOnly Property FindMember As String
        Get
            ' Searches match on the code, while the key serves as both primary key and bound value
            ' and the description serves as display text.
            Return FieldNames.CostAnalysisTypeCode
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.Id
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.Id
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return FieldNames.CostAnalysisTypeDescription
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
#End Region

#Region " Property Methods "
    ''' <summary>
    ''' A DBNull key reads as 0, so callers can CInt the result without a null check. The setter
    ''' maps both Nothing and DBNull to DBNull.Value in the row.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter trims, so "  AB " is stored as "AB". The getter returns the raw column, which
    ''' mDataTableInit defaults to "" on a new row.
    ''' </summary>
    <DisplayName("Code"), RadPropertyKey(TABLE_NAME, FieldNames.CostAnalysisTypeCode), StringLength(10), Required(ErrorMessage:="Code is required")> _
    Public Property CostAnalysisTypeCode() As String
        Get
            Return mDataRow(FieldNames.CostAnalysisTypeCode)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.CostAnalysisTypeCode) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Trimmed on assignment like the code. The StringLength attribute here allows 50 characters,
    ''' against 10 for the code.
    ''' </summary>
    <DisplayName("Description"), RadPropertyKey(TABLE_NAME, FieldNames.CostAnalysisTypeDescription), StringLength(50), Required(ErrorMessage:="Description is required")> _
    Public Property CostAnalysisTypeDescription() As String
        Get
            Return mDataRow(FieldNames.CostAnalysisTypeDescription)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.CostAnalysisTypeDescription) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' There is no setter: AddNew stamps Date.Now, and loaded rows bring the stored value. The
    ''' INSERT command does not list this column, so the value set in AddNew is not written by
    ''' SaveRecord. A DBNull column reads as Nothing, which is Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Marked as a hidden input so the timestamp round-trips through forms. The UPDATE's WHERE
    ''' clause depends on receiving it back unchanged.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Any date other than EmptyDateValue marks the record as deleted. Setting Nothing
    ''' (Date.MinValue) is first normalised to EmptyDateValue, which clears RecordIsDeleted. The
    ''' getter has no DBNull check and relies on the column default set in mDataTableInit.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As Date)
            If Value = Nothing Then Value = EmptyDateValue
            RecordIsDeleted = (Value <> EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

#End Region

    Public Overrides Sub AddNew()
        ' With mbIsNew set, SaveRecord builds an INSERT and the save action becomes Add. OldId 0
        ' means the key filters in IsTimeStampCurrent start from 0.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' Starts from a fresh row, so the column defaults from mDataTableInit apply: empty code
        ' and description, key 0 and EmptyDateValue for DeletedDate.
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps all current field values but resets the key and flags, so the next SaveRecord inserts
    ''' a copy. The uniqueness check filters on Id &lt;&gt; 0, so it finds the source record's code
    ''' and rejects the copy until the code is changed.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.Id) = 0
    End Sub

#Region " Check for Existing Record "
    Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull key cannot match a row. Any other value goes through CInt, which throws for
        ' non-numeric input.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Takes a blank row from a new instance's mDataTable, so the base starts from this type's
        ' column layout and defaults, with the column list in FieldNames order.
        Dim row As DataRow = (New CostAnalysisType(mSysArgs, mDbTransaction)).mDataTable.NewRow
        MyBase.InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        ' Fixes the base generic lookup to the Integer key type of this table.
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0, so both Nothing and 0 are refused with Invalid before any query
        ' runs. A non-numeric value throws from CInt.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New CostAnalysisType.FilterArguments
            With filterArgs
                ' Clearing first leaves the key as the only filter applied when opening.
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens the record whose code equals the argument exactly, through the same filter path as
    ''' OpenRecord.
    ''' </summary>
    Public Function OpenRecordByCostAnalysisTypeCode(ByVal costAnalysisTypeCode As String) As IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .CostAnalysisTypeCode("=") = costAnalysisTypeCode
        End With
        Return OpenRecordByFilterArguments(args)
    End Function
    ''' <summary>
    ''' Asks whether any row has exactly this code, using only the code filter.
    ''' </summary>
    Public Function RecordExistsForCostAnalysisTypeCode(ByVal costAnalysisTypeCode As String) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .CostAnalysisTypeCode("=") = costAnalysisTypeCode
        End With
        Return RecordExists(args)
    End Function
    Public Overloads Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function

    ''' <summary>
    ''' The Add or Update action is chosen up front from mbIsNew, before the save clears that flag,
    ''' so broadcasts and the audit report the right kind.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then : action = IObjectEvents.zalbeRexAction.Add : Else : action = IObjectEvents.zalbeRexAction.Update : End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.CachedWebService
                result = New MethodResult
                ' The provider performs the whole save remotely and reports failure through the
                ' error message. Local validation is not run on this path.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(action, Me.ID)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.CommunicationError
                End If
                Return result
            Case Else
                ' Cleared on every local save. It is set again only when the guarded UPDATE finds
                ' no matching row.
                ReOpenRequired = False
                ' Field checks run first and the database checks append to the same list, so the
                ' caller receives every problem at once.
                Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord
                Me.ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                Else
                    ' An unchanged row returns Successful without touching the database, so no
                    ' audit or broadcast happens and OldId stays as it was.
                    If Not HasChanges Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    Try

                        Dim dbCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' The UPDATE matches only when both key and timestamp are unchanged. A
                        ' zero result means another writer changed the row after validation, and
                        ' the caller is told to reload.
                        If ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd) = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.RecordHasBeenUpdated)
                        End If
                        ' Only an insert needs the key read back. The ReturnId output carries the
                        ' SCOPE_IDENTITY value from the INSERT batch.
                        If mbIsNew Then mDataRow(FieldNames.Id) = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
                        ' Replaces the in-memory timestamp with the one just written, so a second
                        ' save on this object passes the concurrency check.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
                        ' The audit runs before AcceptChanges, which discards the row's original
                        ' values and leaves it unchanged for HasChanges.
                        SaveRecordAudit(action)
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then Me.Broadcast(action, Me.ID)
                        ' From here on, updates address the row by the key just saved;
                        ' CreateUpdateDbCommand uses OldId as @WhereId.
                        OldId = ID
                        mbIsNew = False
                        result.Result = IMethodResult.MethodResultStatus.Successful

                    Catch ex As Exception
                        ' Failures are returned, not thrown. The row is not accepted, so the
                        ' in-memory changes remain for a retry.
                        result = New MethodResult("Error Saving Cost Analysis Type", ex)
                    End Try
                    Return result
                End If
        End Select
    End Function

    ''' <summary>
    ''' Remote clients hand the whole list to the provider. Locally, each checked id with no
    ''' matching row causes a new record to be added and saved, and each unchecked id that exists is
    ''' deleted with EnforceDelete set. The first failure is returned at once, and changes already
    ''' written before it stay in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.CachedWebService
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.CommunicationError
                End If
                Return result
            Case Else
                Dim intParentId As Integer = CInt(parentId)
                Dim filterArgs As New CostAnalysisType.FilterArguments
                With filterArgs
                    For index As Integer = 0 To checkedValues.Length - 1
                        Dim checkedValue As Integer = CInt(checkedValues(index))
                        ' The same filter object is reused, so it is cleared before each key is
                        ' set.
                        .ClearFilterParameters()
                        .Id("=") = checkedValue
                        If Not Me.RecordExists(filterArgs) Then
                            Me.AddNew()
                            Dim saveResult As IMethodResult = Me.SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return saveResult
                            End If
                        End If
                    Next

                    For index As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedValue As Integer = CInt(unCheckedValues(index))
                        .ClearFilterParameters()
                        .Id("=") = unCheckedValue
                        If Me.RecordExists(filterArgs) Then
                            ' Left set on this object after the loop, so later deletes through
                            ' this instance are also enforced.
                            Me.EnforceDelete = True
                            Dim deleteResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return deleteResult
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

    ''' <summary>
    ''' mbIsNew chooses between the INSERT and UPDATE statements, while bIsInsert sets the timestamp
    ''' parameter's direction. SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Only code, description and deleted date are inserted; the key and timestamp come from the
    ''' database. The trailing SELECT uses SCOPE_IDENTITY, which returns the identity created by
    ''' this INSERT, to read back the new key and its timestamp into the output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[CostAnalysisType](")
        sql.Append(FieldNames.CostAnalysisTypeCode)
        sql.Append(", " & FieldNames.CostAnalysisTypeDescription)
        sql.Append(", " & FieldNames.DeletedDate)
        sql.Append(") VALUES(")
        sql.Append(" @CostAnalysisTypeCode")
        sql.Append(", " & "@" & FieldNames.CostAnalysisTypeDescription)
        sql.Append(", " & "@" & FieldNames.DeletedDate)
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CostAnalysisType] WHERE CostAnalysisTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' SaveRecordUpdateSQLGet supplies the SET list. The WHERE clause requires the timestamp that
    ''' was loaded, so a concurrent change leaves zero rows updated, and the trailing SELECT returns
    ''' the row's current timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[CostAnalysisType] SET ")
        sql.Append(SaveRecordUpdateSQLGet)
        sql.Append(" WHERE " & FieldNames.Id & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CostAnalysisType] WHERE CostAnalysisTypeId=@WhereId")
        Dim sc As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' Uses OldId rather than ID, so the UPDATE targets the row that was loaded even if the key
        ' column in memory has been altered.
        myDb.AddInParameter(sc, "WhereId", DbType.Int32, OldId)
        Return sc
    End Function

    ''' <summary>
    ''' The parameter names come from FieldNames and line up with the @ placeholders of both
    ''' commands. The cast to SqlCommand requires a SQL Server command object and throws
    ''' InvalidCastException for any other provider.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        With myDb
            .AddInParameter(myDbCommand, FieldNames.CostAnalysisTypeCode, DbType.String, Me.CostAnalysisTypeCode)
            .AddInParameter(myDbCommand, FieldNames.CostAnalysisTypeDescription, DbType.String, Me.CostAnalysisTypeDescription)
            .AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
            Dim param1ConcurTimeStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
            ' An insert only receives the new timestamp. An update sends the loaded one for the
            ' WHERE match and receives the fresh one back.
            If bIsInsert Then
                param1ConcurTimeStamp.Direction = ParameterDirection.Output
            Else
                param1ConcurTimeStamp.Direction = ParameterDirection.InputOutput
                param1ConcurTimeStamp.Value = Me.ConcurTimeStamp
            End If
            ' Filled by both statements: SCOPE_IDENTITY on insert, @WhereId on update.
            .AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
        End With

    End Sub

    ''' <summary>
    ''' Checks only that the code and description are non-empty. Because the setters trim, a value
    ''' made only of spaces becomes "" and fails here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.CostAnalysisTypeCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.CostAnalysisTypeCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.CostAnalysisTypeDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.CostAnalysisTypeDescription, "Description must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' A record conflicts when another row has the same code. For a new record the key is 0, so
    ''' "&lt;&gt; 0" compares against every existing row. The message warns that deleted rows can
    ''' also hold the code, since only the code and key filters are set.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .CostAnalysisTypeCode("=") = Me.CostAnalysisTypeCode
            ' CInt on the key means a DBNull key reads through ID as 0.
            .Id("<>") = CInt(Me.ID)
        End With
        If RecordCount(args) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.CostAnalysisTypeCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' Lets the check pass outright when no timestamp column is configured.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Compares against OldId, the key the record was loaded or last saved under, paired
            ' with the in-memory timestamp.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' value must not be Nothing, since Equals is called on it. Only a boxed Integer 0 is caught
    ''' here; for example a Long 0 does not equal Integer 0 and passes to the later steps.
    ''' </summary>
    Public Overloads Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Unable to delete " & Me.ClassNameAsWords & " & record where CostAnalysisTypeId has not been specified.")
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.CachedWebService
                Dim result As New MethodResult()
                ' The provider deletes remotely and receives the EnforceDelete flag. Broadcasting
                ' happens only after it reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.CommunicationError
                End If
                Return result
            Case Else
                Dim ir As IMethodResult
                Try
                    ' Loads the target into this instance, replacing any state it held.
                    ir = OpenRecord(value)
                    ' A record whose DeletedDate is already earlier than the server date counts as
                    ' deleted and is reported as Successful without further work, unless
                    ' EnforceDelete is set.
                    If ir.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    If ir.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return ir
                    Else
                        ' Passes True for ignoreWarnings regardless of the argument, so only an
                        ' error message from DeleteRecordOK can stop the delete here.
                        ir = Me.DeleteRecordOK(value, True)
                        If ir.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return ir
                        End If
                        ' Children are handled before the record itself, and any failure aborts
                        ' before the delete command runs.
                        ir = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If ir.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return ir
                        End If

                        Dim args As New CostAnalysisType.FilterArguments
                        With args
                            .ClearFilterParameters()
                            .Id("=") = CInt(value)
                        End With

                        ' The base builds the delete command from a key-only filter. Using
                        ' disposes the command even if execution throws.
                        Using dbCmd As DbCommand = Me.CreateDeleteDbCommand(args)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd)
                        End Using

                        ' Local state, audit and broadcast are updated only after the command has
                        ' executed without an exception.
                        Me.RecordIsDeleted = True
                        Me.DeleteRecordAudit()
                        If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                Catch ex As Exception
                    ' SqlExceptions with this Number get the foreign-key message. All other
                    ' errors are wrapped with the record type name.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Cost Analysis Type' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as Invalid with empty messages; the checks below promote it to Successful.
        Dim IR As New MethodResult(IMethodResult.MethodResultStatus.Invalid)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.CachedWebService
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, IR.ErrorMessage, IR.WarningMessage, ignoreWarnings) Then
                    IR.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    IR.Result = IMethodResult.MethodResultStatus.Invalid
                End If
                Return IR
            Case Else
                Dim value1 As String = Me.ClassNameAsWords

                ' Locally, a result carrying an error message is returned as it stands. When
                ' warnings are ignored, a new Successful result is returned. Otherwise any warning
                ' message is returned, and only a result with neither message is marked
                ' Successful.
                If Len(IR.ErrorMessage) > 0 Then
                    Return IR
                End If

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                If Len(IR.WarningMessage) > 0 Then Return IR
                IR.Result = IMethodResult.MethodResultStatus.Successful
                Return IR
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built from mSysArgs only, so it does not carry this object's
        ' mDbTransaction.
        Return MyBase.DeleteRecordsByIds(New CostAnalysisType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new FilterArguments is not cleared, so its default DeletedDate parameter stays in the
        ' filter passed to the base delete.
        Dim filterArgs As New CostAnalysisType.FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' This type has no child records to remove. The result is a Successful MethodResult on every
    ''' call.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            DeleteChildren = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            DeleteChildren = New MethodResult("Error deleting child records for Cost Analysis Type", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As CostAnalysisType.FilterArguments
        Dim filterArgs As New CostAnalysisType.FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's loaded state is untouched. Failure to open or
    ''' save throws InvalidOperationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' Types without a deleted-date column have nothing to reactivate.
        If CostAnalysisType.FieldNames.DeletedDate.Length = 0 Then Return
        Dim tempLC As New CostAnalysisType(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = tempLC.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ' The child hook receives the deleted date less one minute, read before the date is
        ' cleared.
        Dim originalDeletedDate As Date = tempLC.DeletedDate.AddMinutes(-1)
        tempLC.DeletedDate = EmptyDateValue
        ' Saving runs full validation, so reactivation fails if a live record now uses the same
        ' code or the timestamp is stale.
        result = tempLC.SaveRecord
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' No child records exist for this type, so there is nothing to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

#Region " List Methods "
    ''' <summary>
    ''' Runs the full-column select with the given filters through the local database only; there is
    ''' no web-service branch here. Each result row is wrapped in a new instance that shares this
    ''' object's system arguments and transaction.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of CostAnalysisType)
        Dim oList As New List(Of CostAnalysisType)
        Dim sqlSelect As String = "SELECT  CostAnalysisTypeId, CostAnalysisTypeCode, CostAnalysisTypeDescription, CreatedDateTime, ConcurTimeStamp, DeletedDate FROM [dbo].[CostAnalysisType]"
        Dim sqlWhere As String = String.Empty

        Dim myDataTable As DataTable
        Using sqlCmd = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, sqlCmd)
        End Using

        For Each datRow As DataRow In myDataTable.Rows
            Dim obj As New CostAnalysisType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            oList.Add(obj)
        Next
        Return oList
    End Function
    ''' <summary>
    ''' Uses a fresh FilterArguments, so only the default DeletedDate parameter applies.
    ''' </summary>
    Public Function CostAnalysisTypes() As IQueryable(Of CostAnalysisType)
        Return CostAnalysisTypes(New CostAnalysisType.FilterArguments)
    End Function
    Private Function CostAnalysisTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of CostAnalysisType)
        Dim oList As New List(Of CostAnalysisType)
        Dim sqlSelect As String = "SELECT  CostAnalysisTypeId, CostAnalysisTypeCode, CostAnalysisTypeDescription, CreatedDateTime, ConcurTimeStamp, DeletedDate FROM [dbo].[CostAnalysisType]"
        Dim sqlWhere As String = String.Empty

        Dim myDataTable As DataTable
        Using sqlCmd = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, sqlCmd)
        End Using

        For Each datRow As DataRow In myDataTable.Rows
            Dim obj As New CostAnalysisType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            oList.Add(obj)
        Next
        ' The objects are already loaded, so the IQueryable is in memory and any further LINQ runs
        ' over these objects rather than as SQL.
        Return oList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New CostAnalysisType.FilterArguments)
    End Function
    ''' <summary>
    ''' Only the default list shape is available: OptionalStringArgument must be "" and any other
    ''' value throws. In Visual Basic, Nothing compares equal to "", so an unset argument also
    ''' selects the default.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.CachedWebService
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sqlSelect = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim sqlWhere1 As String = CreateWhereFromArrayList(filterArgs)

                Using sqlCmd = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere1, sqlOrderBy, sqlGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, sqlCmd)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' Uses a fresh FilterArguments, so only the default DeletedDate parameter applies to the combo
    ''' list.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New CostAnalysisType.FilterArguments)
    End Function
    ''' <summary>
    ''' Returns key and code columns, aliased ID and Code, ordered by code ascending. The
    ''' optional-argument rule matches ListAsDataTable.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Dim sqlSelect As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlGroupBy = ""
                sqlOrderBy = ""
                sqlSelect = "SELECT  [dbo].[CostAnalysisType].CostAnalysisTypeId As [ID], [dbo].[CostAnalysisType].CostAnalysisTypeCode AS [Code] FROM [dbo].[CostAnalysisType]"
                sqlOrderBy = " ORDER BY [dbo].[CostAnalysisType].CostAnalysisTypeCode ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sqlWhere As String = CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
    End Function

    ''' <summary>
    ''' The code is the only unique column. Its name is mapped through GetMappedFieldNames before
    ''' the row is checked against the table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields() As String = New String() {FieldNames.CostAnalysisTypeCode}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    ''' <summary>
    ''' Supplies an empty ORDER BY so the overload below controls the query.
    ''' </summary>
    Public Overloads Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBy As String = String.Empty
        Return FetchList(filterArgs, orderBy)
    End Function

    ''' <summary>
    ''' A Nothing filter becomes a fresh FilterArguments. The caller's orderBySql is passed through
    ''' as the ordering.
    ''' </summary>
    Public Overloads Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New CostAnalysisType.FilterArguments
        End If

        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Dim sqlWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = "SELECT [dbo].[CostAnalysisType].CostAnalysisTypeId AS [ID], [dbo].[CostAnalysisType].CostAnalysisTypeCode AS [Code], [dbo].[CostAnalysisType].CostAnalysisTypeDescription AS [Description], [dbo].[CostAnalysisType].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[CostAnalysisType].DeletedDate AS [Deleted Date] FROM [dbo].[CostAnalysisType] "
                sqlOrderBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlGroupBy = ""
        sqlWhere = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlGroupBy)
    End Function

    ''' <summary>
    ''' Remote clients delegate. Locally no fetch names are supported, so every fetchName throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.CachedWebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Remote clients delegate. Locally every method name is refused: errmsg is filled in and False
    ''' is returned rather than throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.CachedWebService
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
    ''' Mirrors the string overload for DataSet payloads: remote delegation, otherwise False with
    ''' errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, ISystemArguments.ClientTypeIndex.CachedWebService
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

#Region " List Of Objects "
    Public Function ListAsCostAnalysisTypes() As List(Of CostAnalysisType)
        ' Passes Nothing as the filter to the private overload.
        Return ListAsCostAnalysisTypes(Nothing)
    End Function
    Private Function ListAsCostAnalysisTypes(ByVal filterArgs As IFilterArguments) As List(Of CostAnalysisType)
        Dim oList As New List(Of CostAnalysisType)
        Dim sqlSelect As String = "SELECT  CostAnalysisTypeId, CostAnalysisTypeCode, CostAnalysisTypeDescription, CreatedDateTime, ConcurTimeStamp, DeletedDate FROM [dbo].[CostAnalysisType]"
        Dim sqlWhere As String = String.Empty

        Dim myDataTable As DataTable
        Using sqlCmd = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere)
            myDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, sqlCmd)
        End Using

        For Each datRow As DataRow In myDataTable.Rows
            Dim obj As New CostAnalysisType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            oList.Add(obj)
        Next
        Return oList
    End Function
    ''' <summary>
    ''' The base result is cast to DataTable, and each row is loaded into a new instance sharing
    ''' this object's arguments and transaction.
    ''' </summary>
    Public Function ListAsCostAnalysisTypesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of CostAnalysisType)
        Dim oList As New List(Of CostAnalysisType)
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each datRow As DataRow In datTable.Rows
            Dim obj As New CostAnalysisType(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(datRow)
            oList.Add(obj)
        Next
        Return oList
    End Function
#Region " RecentlyDeletedDateMethods()"
    ''' <summary>
    ''' Selects records whose DeletedDate is on or after value, for example every row deleted since
    ''' a given morning. The constructor's default DeletedDate parameter is not cleared first.
    ''' </summary>
    Public Function CostAnalysisTypesByDeletedDate(ByVal value As Date) As IQueryable(Of CostAnalysisType)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return CostAnalysisTypes(args)
    End Function
    ''' <summary>
    ''' The same deleted-date filter, returned as the grid-style DataTable from ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(args)
    End Function
    ''' <summary>
    ''' The same deleted-date filter, returned as a list of loaded objects.
    ''' </summary>
    Public Function ListAsCostAnalysisTypesByDeletedDate(ByVal value As Date) As List(Of CostAnalysisType)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return ListAsCostAnalysisTypes(args)
    End Function
    ''' <summary>
    ''' The same deleted-date filter, returned as the key-and-code combo table.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(args)
    End Function
    ''' <summary>
    ''' The same deleted-date filter, returning only the matching row count.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
        End With
        Return RecordCount(args)
    End Function
#End Region
#End Region

#End Region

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
    ''' Runs the base setup first, then sets the readable class name and switches on deleted-date
    ''' handling for this type.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ClassNameAsWords = CostAnalysisType.ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Lists the same columns in the same order as FieldNames.OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  CostAnalysisTypeId, CostAnalysisTypeCode, CostAnalysisTypeDescription, CreatedDateTime, ConcurTimeStamp, DeletedDate FROM [dbo].[CostAnalysisType]"
    End Function

    ''' <summary>
    ''' Exposes the row as a dictionary. The setter creates a row if none exists, copies the values
    ''' in, and then derives OldId, mbIsNew (key 0 means new) and RecordIsDeleted from the copied
    ''' data. If the dictionary sets the key to DBNull, CInt throws.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.Id)) = 0
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Column types and defaults here determine what a new row returns: key 0, empty code and
    ''' description (which ValidateRecord rejects), and EmptyDateValue for DeletedDate.
    ''' CreatedDateTime has no default, so it stays DBNull until AddNew or a load sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col1 As New DataColumn("CostAnalysisTypeId", GetType(Integer))
            col1.DefaultValue = 0
            .Columns.Add(col1)
            col1 = New DataColumn("CostAnalysisTypeCode", GetType(String))
            col1.DefaultValue = ""
            .Columns.Add(col1)
            col1 = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col1.DefaultValue = ""
            .Columns.Add(col1)
            col1 = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col1)
            col1 = New DataColumn(CostAnalysisType.FieldNames.ConcurTimeStamp, GetType(Byte()))
            col1.DefaultValue = Nothing
            .Columns.Add(col1)
            col1 = New DataColumn(CostAnalysisType.FieldNames.DeletedDate, GetType(Date))
            col1.DefaultValue = EmptyDateValue
            .Columns.Add(col1)
        End With
    End Sub

End Class
