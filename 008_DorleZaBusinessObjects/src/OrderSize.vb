' Maps one row of the [dbo].[OrderSize] table to a business object. Every property reads and
' writes a single DataRow (mDataRow), whose columns are built in mDataTableInit, so AddNew, an
' open call or the RecordData setter must supply that row before any property is used. The client
' type in mSysArgs picks the path for saves, deletes, lists and generic operations. WCF and Web
' API clients hand the work to the provider on the system arguments; other clients run SQL
' directly through the Enterprise Library Database and the shared Data helpers. The nested
' FilterArguments type builds the conditions used by the open, exists, count, list and delete
' calls, and FieldNames keeps the column names in the same order as the DataTable.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract>
Public Class OrderSize
    Inherits BaseBusinessClass
    Implements Interfaces.IFileImportObjectValidator

    ''' <summary>
    ''' Serves as the column name, the property name, the SQL parameter name, the filter column,
    ''' FindMember and DisplayMember all at once, so renaming it changes every one of those.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "OrderSizeCode"
    Public Const ClassNameToText As String = "Order Size"
    Public Const TABLE_NAME As String = "[dbo].[OrderSize]"
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Aliases the code column as [Order Size Code] for list display. ListAsDataTable joins it with
    ''' the ORDER BY text below and a WHERE built from the filter.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OrderSizeID, OrderSizeCode As [Order Size Code] FROM [dbo].[OrderSize]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OrderSizeCode"

    ''' <summary>
    ''' Base-class operations call this to get filters that know this table's columns and start with
    ''' the default DeletedDate condition added in the FilterArguments constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New OrderSize.FilterArguments()
    End Function

    ''' <summary>
    ''' Turns a member used in a filter expression into its column name. ID maps to OrderSizeID, and
    ''' the other supported members map to columns of the same name. For example, a member named
    ''' "OrderSizeCode" returns "OrderSizeCode", while a member named "Foo" throws
    ''' NotSupportedException instead of producing an unknown column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "OrderSizeID"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "OrderSizeDescription"
                Return "OrderSizeDescription"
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

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The unique description is built from the code alone, so ToString and any list that shows
    ''' this value display the code, for example "LRG".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(OrderSizeCode)
            Return sb.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "OrderSizeID"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "OrderSizeID"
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Converts a DBNull key to 0, so callers can test for 0 to mean no saved record. The setter
    ''' stores DBNull for both Nothing and DBNull. This property also serves as the ID of the
    ''' file-import validator interface.
    ''' </summary>
    Public Overrides Property ID As Object Implements Interfaces.IFileImportObjectValidator.ID
        Get
            If IsDBNull(mDataRow("OrderSizeID")) Then
                Return 0
            Else
                Return mDataRow("OrderSizeID")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("OrderSizeID") = DBNull.Value
            Else
                mDataRow("OrderSizeID") = value
            End If
        End Set
    End Property

    <DisplayName("Code")>
    <RadPropertyKey("[dbo].[OrderSize]", "OrderSizeCode")>
    <StringLength(10)>
    <Required(ErrorMessage:="Code is required")>
    Public Property OrderSizeCode As String
        Get
            ' CStr is applied to the raw column value. A new row holds the column default "", so
            ' an unset code reads as an empty string.
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' Codes are stored trimmed: " LRG " is stored as "LRG". VB Trim turns Nothing into "",
            ' which ValidateRecord then reports as a missing code.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey("[dbo].[OrderSize]", "OrderSizeDescription")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property OrderSizeDescription As String
        Get
            Return CStr(mDataRow("OrderSizeDescription"))
        End Get
        Set(ByVal value As String)
            ' Trimmed the same way as the code, so an all-space description becomes "" and fails
            ' validation.
            mDataRow("OrderSizeDescription") = Trim(value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[OrderSize]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            ' CDate would throw on DBNull. New rows avoid that because the column default and
            ' AddNew both store EmptyDateValue.
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As DateTime)
            ' Normalises DateTime.MinValue to the empty-date marker, so an unset date and "not
            ' deleted" share one stored value.
            If value = DateTime.MinValue Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' The deleted flag is derived from the date: any value other than the empty marker
            ' marks the record as deleted, and setting the marker reactivates it.
            RecordIsDeleted = value <> Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[OrderSize]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' CreatedDateTime has no column default, so a row not made by AddNew holds DBNull
            ' here; that is reported as DateTime.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return DateTime.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[OrderSize]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Holds the row version read from the database. An UPDATE sends it back and matches it
            ' in its WHERE clause, and each successful save replaces it with the new value.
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
    ''' Resets the state for a new record. Setting OldId to 0 keeps the update and timestamp checks
    ''' from targeting a record that was open before. The fresh row gets its creation time and the
    ''' empty deletion marker, so DeletedDate reads cleanly before the first save.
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
    ''' Keeps the current field values but marks the object new and zeroes its key, so the next save
    ''' inserts a copy. The insert replaces the copied timestamp through its output parameter.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("OrderSizeID") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns False without a query; any other value goes through CInt, so a non-numeric
    ''' value throws. The ID filter is then checked through the filter overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New OrderSize.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            ' The cast makes the call bind to the IFilterArguments overload rather than to this
            ' Object overload.
            Return RecordExists(CType(filterArgs, IFilterArguments))
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway OrderSize on the same system arguments and transaction supplies a blank row
        ' with this table's column layout and defaults. The base InitDataRow then works against
        ' that row, using the FieldNames columns.
        Dim newRow As DataRow = New OrderSize(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, newRow, OrderSize.FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Returns the Order Size using it's Code as a reference
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>Returns the Order Size Id if it exists, otherwise 0 will be returned</returns>
    ''' <remarks></remarks>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return OrderSize.FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' CInt(Nothing) is 0 in VB, so both Nothing and 0 are rejected with InvalidData before any
    ''' query runs.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New OrderSize.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The code is compared as given with "=". Because stored codes are trimmed by the setter,
    ''' callers should pass a trimmed code.
    ''' </summary>
    Public Function OpenRecordByOrderSizeCode(ByVal orderSizeCode As String) As IMethodResult
        Dim filterArgs As New OrderSize.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .OrderSizeCode("=") = orderSizeCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function RecordExistsForOrderSizeCode(ByVal orderSizeCode As String) As Boolean
        Dim filterArgs As New OrderSize.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .OrderSizeCode("=") = orderSizeCode
        End With
        Return RecordExists(CType(filterArgs, IFilterArguments))
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' On the direct database path the steps run in a fixed order. Field checks come first, then
    ''' the database checks (duplicate code and current timestamp), then an early successful return
    ''' when nothing has changed, and only then the command. On the WCF and Web API path nothing is
    ''' validated locally, and DalvaVanProvider does the save.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The action is fixed from mbIsNew before anything else runs, so the broadcast and the
        ' audit both report Insert or Update to match the command that runs.
        Dim softAction As IObjectEvents.zalbeRexAction
        Dim result As IMethodResult = New MethodResult
        If mbIsNew Then
            softAction = IObjectEvents.zalbeRexAction.Insert
        Else
            softAction = IObjectEvents.zalbeRexAction.Update
        End If
        Dim errors As List(Of IValidateRecordResult)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
                Dim providerResult As New MethodResult
                ' Success here depends only on the provider's Boolean result, and the provider
                ' receives the result's ErrorMessage to report a failure. No local validation or
                ' row bookkeeping takes place on this path.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        ' Events are broadcast only after the provider reports success, and only
                        ' if the caller asked for them.
                        Broadcast(softAction, ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.FatalError
                End If
                Return providerResult
            Case Else
                ' Cleared at the start so the flag is set only by a concurrency failure in this
                ' call.
                ReOpenRequired = False
                errors = ValidateRecord()
                ' Database checks add to the same list as the field checks, so the caller gets
                ' every problem at once, for example a missing description together with a
                ' duplicate code.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Else
                    Try
                        Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' Zero rows affected means the UPDATE's WHERE on ID and timestamp matched
                        ' nothing, because the row changed or vanished after it was read.
                        ' ReOpenRequired tells the caller to reload before trying again.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        End If
                        If mbIsNew Then
                            ' For an insert, the @ReturnId output parameter carries the
                            ' SCOPE_IDENTITY value chosen by the INSERT batch.
                            mDataRow("OrderSizeID") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                        End If
                        If "ConcurTimeStamp".Length > 0 Then
                            ' The new row version must be stored, or the next UPDATE's timestamp
                            ' match would fail with a false concurrency error.
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                        End If
                        SaveRecordAudit(softAction)
                        ' The audit runs before AcceptChanges, while the row still holds its
                        ' pending values. AcceptChanges then marks the DataRow as unchanged.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Broadcast(softAction, ID)
                        End If
                        ' OldId becomes the saved key, so the next UPDATE's @WhereId and the
                        ' timestamp check target this record.
                        OldId = ID
                        mbIsNew = False
                        result.Result = IMethodResult.MethodResultStatus.Successful
                    Catch ex As Exception
                        ' Exceptions from the command, the audit or the broadcast are returned as
                        ' a failed result instead of being thrown.
                        result = New MethodResult("Error Saving Order Size", ex)
                    End Try
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Dim filterArgs As OrderSize.FilterArguments
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
                Dim providerResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.FatalError
                End If
                Return providerResult
            Case Else
                Dim parentIdValue As Integer = CInt(parentId)
                filterArgs = New OrderSize.FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim checkedId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Not RecordExists(CType(filterArgs, IFilterArguments)) Then
                            AddNew()
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            ' Processing stops at the first failed save, and changes already made
                            ' for earlier values are left in place.
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return saveResult
                            End If
                        End If
                    Next
                    ' Each unchecked ID that still matches a record is deleted through the filter,
                    ' with EnforceDelete set. The first failure is returned at once, and
                    ' EnforceDelete stays set on this object afterwards.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim unCheckedId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = unCheckedId
                        If RecordExists(CType(filterArgs, IFilterArguments)) Then
                            EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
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
    ''' mbIsNew chooses the SQL text and bIsInsert sets the parameter directions. SaveRecord passes
    ''' mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[OrderSize](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", OrderSizeDescription")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @OrderSizeCode")
        sql.Append(", @OrderSizeDescription")
        sql.Append(", @DeletedDate")
        ' The same batch reads the new identity into @ReturnId and the row's fresh timestamp into
        ' @ConcurTimeStamp. SCOPE_IDENTITY limits this to the identity just inserted in this
        ' scope.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderSize] WHERE OrderSizeID= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[OrderSize] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        ' Optimistic concurrency: the row is updated only if its timestamp still equals the one
        ' read when the record was opened.
        sql.Append(" WHERE OrderSizeID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' A second statement returns the key and the row's current timestamp through the output
        ' parameters that SaveRecord reads back.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderSize] WHERE OrderSizeID=@WhereId")
        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sql.ToString())
        ' The WHERE uses OldId, the key the record was opened with, not the current ID value.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, OrderSizeCode)
        myDb.AddInParameter(myDbCommand, "OrderSizeDescription", DbType.String, OrderSizeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The direct cast means the command must be a SqlCommand. Any other provider's command
        ' throws InvalidCastException here.
        Dim timeStampParameter As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior version, so the parameter is output only. An update sends the
        ' current timestamp into the WHERE clause and receives the new one in the same parameter.
        If bIsInsert Then
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Only emptiness is checked here, not the StringLength limits declared on the properties. Both
    ''' checks always run, so both errors can be returned together.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(OrderSizeCode) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(OrderSizeDescription) Then
            errors.Add(New ValidateRecordResult("OrderSizeDescription", "Description must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Finds other records with the same code. For a new record the ID is 0, so any existing record
    ''' with that code counts as a duplicate.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New OrderSize.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .OrderSizeCode("=") = OrderSizeCode
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' The timestamp check runs before any SQL, so a stale record is reported as a validation
        ' error rather than as a zero-row UPDATE.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Checks, through the base method, that the row with key OldId still holds the timestamp this
    ''' object has.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim filterArgs As New OrderSize.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(OldId)
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Only a boxed Integer 0 equals 0 here. A Long 0, for example, passes this test, but it
    ''' becomes 0 in OpenRecord and is rejected there with InvalidData.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.InvalidData, "Unable to delete " & ClassNameAsWords & " & record where OrderSizeID has not been specified.")
        Else
            Dim result As IMethodResult
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
                    result = New MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        result.Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        result.Result = IMethodResult.MethodResultStatus.FatalError
                    End If
                    Return result
                Case Else
                    Try
                        result = OpenRecord(value)
                        ' And binds tighter than AndAlso, so the server date is fetched only after
                        ' a successful open. A record whose DeletedDate is earlier than the server
                        ' date counts as already deleted and returns success without running the
                        ' delete, unless EnforceDelete is set.
                        If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                        End If
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return result
                        End If
                        ' Passing True makes warnings non-blocking, so only errors can stop the
                        ' delete at this step.
                        result = DeleteRecordOK(value, True)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return result
                        End If
                        ' Child records are handled before the row's own delete command runs. Any
                        ' failure returns before the row is touched.
                        result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            Return result
                        End If
                        Dim filterArgs As New OrderSize.FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id("=") = CInt(value)
                        End With
                        ' The delete is limited to the single ID through the filter, and the
                        ' command is disposed straight after execution.
                        Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using
                        RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    Catch ex As Exception
                        ' SQL Server error 547 is turned into the foreign-key message built by
                        ' CoreApplication. Every other exception is returned with the record type
                        ' named in the text.
                        If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                        Return New MethodResult("Error Deleting 'Order Size' Record: " & ex.Message, ex)
                    End Try
            End Select
        End If
    End Function

    ''' <summary>
    ''' On the provider path, the provider decides and fills the error and warning messages. On the
    ''' direct path, an error message always blocks. Warnings block only when ignoreWarnings is
    ''' False, and ignoring warnings returns a fresh successful result.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.InvalidData)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.InvalidData
                End If
                Return result
            Case Else
                Dim classNameText As String = ClassNameAsWords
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

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean _
                                                 , ignoreWarnings As Boolean _
                                                 , allowEnforcedDelete As Boolean) _
                                                 As IMethodResult
        ' A fresh OrderSize on the same system arguments is handed to the base method to work on,
        ' so this object's own row is not changed by the loop.
        Return DeleteRecordsByIds(New BusinessObjects.OrderSize(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The fresh filter keeps whatever default DeletedDate condition its constructor adds.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New OrderSize.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Order Size", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As OrderSize.FilterArguments
        Dim filterArgs As New OrderSize.FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's row is left as it was. Clearing DeletedDate
    ''' through the property also clears the deleted flag before the save. A failed open or save
    ''' throws ApplicationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length <> 0 Then
            Dim reActivateObject As New OrderSize(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = reActivateObject.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ' Taken before the date is cleared. One minute is subtracted, so a record deleted at
            ' 10:30 passes 10:29 as the date for the child reactivation step.
            Dim originalDeletedDate As DateTime = reActivateObject.DeletedDate.AddMinutes(-1)
            reActivateObject.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            result = reActivateObject.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub

    Public Function OrderSizes() As IQueryable(Of OrderSize)
        Return OrderSizes(New OrderSize.FilterArguments())
    End Function

    ''' <summary>
    ''' Each returned row becomes its own OrderSize sharing this object's system arguments and
    ''' transaction. The queryable wraps an in-memory array, so LINQ applied to it runs in memory,
    ''' not as SQL.
    ''' </summary>
    Private Function OrderSizes(ByVal filterArgs As IFilterArguments) As IQueryable(Of OrderSize)
        Dim list As New List(Of OrderSize)
        Dim resultTable As DataTable
        Dim item As OrderSize
        Dim selectSql As String = "SELECT  OrderSizeID, OrderSizeCode, OrderSizeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderSize]"
        Dim whereSql As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            resultTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In resultTable.Rows
            item = New OrderSize(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list.ToArray().AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New OrderSize.FilterArguments())
    End Function

    ''' <summary>
    ''' The direct path supports only an empty OptionalStringArgument; any other value throws
    ''' SystemException. The provider path passes the filter through unchanged.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim resultTable As DataTable
        Dim selectSql, orderBySql, groupBySql, whereSql As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
                resultTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBySql)
                    resultTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
        Return resultTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New OrderSize.FilterArguments())
    End Function

    ''' <summary>
    ''' Combo rows carry the columns ID, Code and Description, ordered by code and then by
    ''' description. Only an empty OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSql, orderBySql, groupBySql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                orderBySql = ""
                selectSql = "SELECT  [dbo].[OrderSize].OrderSizeID As [ID], [dbo].[OrderSize].OrderSizeCode AS [Code], [dbo].[OrderSize].OrderSizeDescription AS [Description] FROM [dbo].[OrderSize]"
                orderBySql = " ORDER BY .[dbo].[OrderSize].OrderSizeCode ASC, .[dbo].[OrderSize].OrderSizeDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Maps the code column through GetMappedFieldNames, then checks that the given row's code does
    ''' not already appear in the table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFieldNames As String() = New String() {DISPLAY_FIELDNAME}
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new one, which carries the default DeletedDate condition.
    ''' The one-argument overload passes an empty ORDER BY.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New OrderSize.FilterArguments
        End If
        Dim selectSql, groupBySql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT [dbo].[OrderSize].OrderSizeID AS [ID], [dbo].[OrderSize].OrderSizeCode AS [Code], [dbo].[OrderSize].OrderSizeDescription AS [Description], [dbo].[OrderSize].DeletedDate AS [Deleted Date], [dbo].[OrderSize].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[OrderSize] "
                groupBySql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' Without a provider there are no named fetches, so the direct path always throws for every
    ''' name.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' The direct path knows no operation names; it fills errmsg and returns False for every name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsOrderSizes() As List(Of OrderSize)
        Return ListAsOrderSizes(Nothing)
    End Function

    ''' <summary>
    ''' Loads each row into its own OrderSize the same way OrderSizes does, but returns a List.
    ''' </summary>
    Private Function ListAsOrderSizes(ByVal filterArgs As IFilterArguments) As List(Of OrderSize)
        Dim list As New List(Of OrderSize)
        Dim resultTable As DataTable
        Dim item As OrderSize
        Dim selectSql As String = "SELECT  OrderSizeID, OrderSizeCode, OrderSizeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderSize]"
        Dim whereSql As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql)
            resultTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In resultTable.Rows
            item = New OrderSize(mSysArgs, mDbTransaction)
            item.OpenRecordByDataRow(row)
            list.Add(item)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Each of the ByDeletedDate helpers adds DeletedDate "&gt;=" value to a fresh filter, on top
    ''' of its default condition. For example, passing a given day selects records whose deletion
    ''' date is on or after that day.
    ''' </summary>
    Public Function OrderSizesByDeletedDate(ByVal value As DateTime) As IQueryable(Of OrderSize)
        Dim filterArgs As New OrderSize.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return OrderSizes(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New OrderSize.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsOrderSizesByDeletedDate(ByVal value As DateTime) As List(Of OrderSize)
        Dim filterArgs As New OrderSize.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsOrderSizes(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New OrderSize.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New OrderSize.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Sub New()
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
    ''' Sets the readable class name used in messages such as the one in DeleteRecord, and flags
    ''' that this table marks deletions with DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The same column list as FieldNames.OpenRecordSelect and the list queries. Keep it in step
    ''' with the columns built in mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  OrderSizeID, OrderSizeCode, OrderSizeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderSize]"
    End Function

    ''' <summary>
    ''' The getter copies the row into a dictionary. The setter creates a row first if none exists,
    ''' copies the values in, and then derives the state from them. For example, OrderSizeID 12
    ''' gives OldId 12 and mbIsNew False, while 0 marks the record new; any DeletedDate other than
    ''' the empty marker marks it deleted.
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
            mbIsNew = CInt(mDataRow("OrderSizeID")) = 0
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Column defaults decide what a new record reads: ID 0, empty strings, and the empty deletion
    ''' marker. CreatedDateTime has no default, so it is DBNull until set, and the getter maps that
    ''' to MinValue.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        Dim column As DataColumn
        With mDataTable
            column = New DataColumn("OrderSizeID", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn("OrderSizeDescription", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn("DeletedDate", GetType(DateTime))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(column)
            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub

    Public Sub AddMissingOrderSizes(ByVal orderId As Integer)


    End Sub

    ''' <summary>
    ''' The generic validator checks the code first, and an InvalidData result gets a fixed message.
    ''' The record is then opened by that code, and a failed open is thrown and caught so that it
    ''' returns FatalError with the code in the text. On success the validator's result is returned,
    ''' and this object holds the opened record.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements Interfaces.IFileImportObjectValidator.ValidateRecordForImport
        Try
            Dim result As IMethodResult
            result = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            If result.Result = IMethodResult.MethodResultStatus.InvalidData Then
                result.ErrorMessage = "Order Size is required"
                Return result
            End If

            With OpenRecordByOrderSizeCode(code)
                If .Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(.ErrorMessage)
                End If
            End With
            Return result
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FatalError, $"Error opening order size {code}. {ex.Message}")
        End Try
    End Function

    ''' <summary>
    ''' Each property stores a condition keyed by table and column. The setter's argument picks the
    ''' comparison, so Id("&lt;&gt;") = 5 excludes key 5. The getters ignore that argument and
    ''' return the stored value or a default.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(OrderSize.TABLE_NAME, "OrderSizeID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(OrderSize.TABLE_NAME, "OrderSizeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property OrderSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(OrderSize.TABLE_NAME, OrderSize.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(OrderSize.TABLE_NAME, OrderSize.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property OrderSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(OrderSize.TABLE_NAME, "OrderSizeDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(OrderSize.TABLE_NAME, "OrderSizeDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(OrderSize.TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(OrderSize.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(OrderSize.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(OrderSize.TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(OrderSize.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(OrderSize.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(OrderSize.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(OrderSize.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the default DeletedDate condition, so callers that build on
        ''' a fresh filter inherit it.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(OrderSize.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Id and OrderSizeId name the same column. ToArray lists each column once, in the same order
    ''' as mDataTableInit.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "OrderSizeID"
        Public Const OrderSizeId As String = "OrderSizeID"
        Public Const OrderSizeCode As String = "OrderSizeCode"
        Public Const OrderSizeDescription As String = "OrderSizeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  OrderSizeID, OrderSizeCode, OrderSizeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[OrderSize]"

        Public Shared Function ToArray() As String()
            Return New String() {Id, OrderSizeCode, OrderSizeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

End Class
