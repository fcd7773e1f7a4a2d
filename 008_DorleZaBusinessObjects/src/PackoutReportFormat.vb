' Business object for one row of [dbo].[PackoutReportFormat]: a code, a description, a soft-delete
' date, a creation time and a concurrency timestamp, all held in the inherited mDataRow. The
' nested FilterArguments collects typed, table-keyed conditions that the base class and
' Data.CreateCommand turn into WHERE clauses for opening, counting, listing and deleting. For thin
' web API clients, save, delete, list and generic operations are handed to
' mSysArgs.DalvaVanProvider. Otherwise the class validates locally, builds its own INSERT or
' UPDATE text, and relies on the base class for audit and broadcast. Optimistic concurrency rests
' on ConcurTimeStamp: updates match on OldId plus the old timestamp, and output parameters refresh
' the id and timestamp after each write.
Option Strict On
Option Explicit On

Imports System.Data.Common
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Collections.Generic
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq

''' <summary>
''' Every column value lives in mDataRow, and each property reads or writes that row directly, so a
''' row must be loaded first, for example by AddNew, before any property is touched.
''' </summary>
<DataContract()>
Public Class PackoutReportFormat
    Inherits Torvovia.Core.BaseBusinessClass

#Region " Dat Base Properties - Start "
    ' Foolproof rule dims our name
    Public Const DISPLAY_FIELDNAME As String = "PackoutReportFormatDescription"
    ''' <summary>
    ''' The class name in words; nothing in this class reads it.
    ''' </summary>
    Public Const ClassNameToText As String = "Packout Report Format"
    ''' <summary>
    ''' The bracketed, schema-qualified name serves both as the key for filter values and as text
    ''' pasted into SQL. In FetchList, for example, the id column is written as
    ''' [dbo].[PackoutReportFormat].PackoutReportFormatId.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PackoutReportFormat]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this text under the ConcurTimeStamp key when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region " Filter - Start "
    ''' <summary>
    ''' Each property stores its condition under TABLE_NAME and a column name, with a DbType and an
    ''' operator. The optional arithOperator argument sets the comparison, so .Id(NotEqualTo) = 5
    ''' records "id not equal to 5", while a plain .Id = 5 uses EqualTo. Each getter passes a
    ''' fallback to GetFilterValue: 0, an empty string, Date.MinValue or Nothing.
    ''' </summary>
    Public Shadows Class FilterArguments : Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Every new instance starts with a DeletedDate parameter added here. Callers in this class
        ''' that want only their own conditions call ClearFilterParameters before setting values.
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(PackoutReportFormat.TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' Id filters PackoutReportFormatId as Int32. OpenRecord, RecordExists, IsTimeStampCurrent
        ''' and DeleteRecord all locate rows through it.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = Torvovia.Interfaces.Constants.ArithmaticOperator.EqualTo) As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackoutReportFormatId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackoutReportFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Code and description filter values are sent as AnsiString, while
        ''' SaveRecordDbCommandCreateAddParameters sends the same columns as DbType.String.
        ''' </summary>
        Public Property PackoutReportFormatCode(Optional arithOperator As String = Torvovia.Interfaces.Constants.ArithmaticOperator.EqualTo) As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackoutReportFormatCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackoutReportFormatCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackoutReportFormatDescription(Optional arithOperator As String = Torvovia.Interfaces.Constants.ArithmaticOperator.EqualTo) As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackoutReportFormatDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackoutReportFormatDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The DeletedDate filter is what the ByDeletedDate list methods set, always with
        ''' GreaterThanOrEqualTo.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = Torvovia.Interfaces.Constants.ArithmaticOperator.EqualTo) As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Both bounds go to SetDateRange for the DeletedDate column, which decides how the range
        ''' is applied.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = Torvovia.Interfaces.Constants.ArithmaticOperator.EqualTo) As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The ConcurTimeStamp filter is compared as Binary. IsTimeStampCurrent pairs it with Id to
        ''' test whether the stored row still carries the timestamp this instance holds.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = Torvovia.Interfaces.Constants.ArithmaticOperator.EqualTo) As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Base-class code can obtain filters of this table's type through this override without
    ''' knowing the concrete class.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New PackoutReportFormat.FilterArguments()
    End Function
#End Region

#Region " Generic UI Override Properties - Start "
    ''' <summary>
    ''' Maps a property name to the column used in filter expressions; for example, a MemberInfo
    ''' named "ID" yields FieldNames.PackoutReportFormatId. The description is matched through
    ''' DISPLAY_FIELDNAME, and any other name, such as "UniqueDescription", throws
    ''' NotSupportedException naming the property.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return FieldNames.PackoutReportFormatId
            Case "PackoutReportFormatCode" : Return FieldNames.PackoutReportFormatCode
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Returning False turns off the base class's generic UI handling for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Text formatting of the object shows UniqueDescription, which is the code alone.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' The builder starts empty and receives only PackoutReportFormatCode, so a record with code
    ''' "AB" describes itself as "AB".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            ' Unique Description Code Field
            sb.Append(PackoutReportFormatCode)
            Return sb.ToString
        End Get
    End Property
    ''' <summary>
    ''' Three members pick different columns: FindMember names the code, ValueMember names the id,
    ''' and DisplayMember names the description column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "PackoutReportFormatCode"
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PackoutReportFormatId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PackoutReportFormatId"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property TableName As String
        Get
            Return PackoutReportFormat.TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Passes straight through to the base implementation.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property
#End Region

#Region " Database Columns - Start "
    ''' <summary>
    ''' A DBNull id reads as a boxed Integer 0, the same value OpenRecord and DeleteRecord treat as
    ''' "no id". The setter stores DBNull for Nothing or DBNull, and otherwise stores the value
    ''' without conversion, so it must suit the column type.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item("PackoutReportFormatId")) Then
                Return 0
            Else
                Return mDataRow("PackoutReportFormatId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PackoutReportFormatId") = DBNull.Value
            Else
                mDataRow("PackoutReportFormatId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter uses CStr, which throws InvalidCastException if the column holds DBNull. The
    ''' setter trims, so "  AB " is stored as "AB", and Trim(Nothing) stores "". The StringLength
    ''' and Required attributes serve annotation-aware callers; ValidateRecord here checks only for
    ''' an empty value.
    ''' </summary>
    <DisplayName("Code"), RadPropertyKey(TABLE_NAME, "PackoutReportFormatCode"), System.ComponentModel.DataAnnotations.StringLength(50), Required(ErrorMessage:="Code is required")> Public Property PackoutReportFormatCode() As String
        Get
            Return CStr(mDataRow.Item("PackoutReportFormatCode"))
        End Get
        Set(ByVal Value As String)
            mDataRow.Item("PackoutReportFormatCode") = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Same pattern as the code property, but the column is named by DISPLAY_FIELDNAME. A value of
    ''' spaces only is stored as "" and then fails ValidateRecord.
    ''' </summary>
    <DisplayName("Description"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), System.ComponentModel.DataAnnotations.StringLength(50), Required(ErrorMessage:="Description is required")> Public Property PackoutReportFormatDescription() As String
        Get
            Return CStr(mDataRow.Item(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            mDataRow.Item(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' The setter turns Date.MinValue into EmptyDateValue and keeps RecordIsDeleted in step.
    ''' Assigning Date.MinValue stores EmptyDateValue and sets RecordIsDeleted to False; any other
    ''' date sets it to True. The getter's CDate throws on DBNull, which is why AddNew fills the
    ''' column.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"), System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")> Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow.Item("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            If Value = Date.MinValue Then Value = EmptyDateValue
            RecordIsDeleted = Value <> EmptyDateValue
            mDataRow.Item("DeletedDate") = Value
        End Set
    End Property
    ''' <summary>
    ''' This property is read-only and only AddNew assigns the column. DBNull returns Nothing, which
    ''' for a Date is Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"), System.ComponentModel.DataAnnotations.DisplayFormatAttribute(DataFormatString:="{0:dd/MM/yy}")> Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property
    ''' <summary>
    ''' Holds the database row version as a byte array, or Nothing when the column is DBNull.
    ''' SaveRecord overwrites it after each write from the command's output parameter, and updates
    ''' send it back as the WHERE condition.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow.Item("ConcurTimeStamp") = Value
        End Set
    End Property
#End Region

#Region " Create New Record - Start "
    ''' <summary>
    ''' Prepares an insert. mbIsNew makes SaveRecord and SaveRecordDbCommandCreate choose the INSERT
    ''' path, and OldId is reset because updates target OldId. CreatedDateTime takes the local
    ''' clock, but the INSERT column list leaves it out, so SaveRecord does not write it.
    ''' DeletedDate is set so its getter can read the column.
    ''' </summary>
    Public Overrides Sub AddNew()
        MyBase.mbIsNew = True
        MyBase.OldId = 0
        MyBase.RecordIsDeleted = False
        MyBase.mDataRow = Me.CreateDataRow()
        MyBase.mDataRow.Item("CreatedDateTime") = DateTime.Now
        MyBase.mDataRow.Item("DeletedDate") = EmptyDateValue
    End Sub
    ''' <summary>
    ''' Keeps every current column value but zeroes the id and marks the row new, so the next
    ''' SaveRecord inserts a copy. The old timestamp stays in the row but is not sent, because
    ''' inserts make that parameter output-only. A copy of record 7 with unchanged code "A" fails
    ''' uniqueness: the count for code "A" with Id not equal to 0 finds record 7.
    ''' </summary>
    Public Overrides Sub Clone()
        MyBase.mbIsNew = True
        MyBase.OldId = 0
        ' Set the Id field to zero
        MyBase.mDataRow("PackoutReportFormatId") = 0
    End Sub
#End Region

#Region " Record Exists Functions - Start "
    ''' <summary>
    ''' Passes straight through to the base implementation.
    ''' </summary>
    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' DBNull returns False without a query. Otherwise CInt converts the value, so Nothing becomes
    ''' 0 and a non-numeric string throws InvalidCastException.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New BusinessObjects.PackoutReportFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With 'filterArgs
        Return RecordExists(filterArgs)
    End Function
#End Region

#Region " Init Data Row and Get Field Names - Start "
    ''' <summary>
    ''' A throwaway instance on the same mSysArgs and transaction supplies a blank row with this
    ''' table's schema. The base InitDataRow then receives the caller's row, that blank row and the
    ''' column list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim row As DataRow = (New PackoutReportFormat(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, row, BusinessObjects.PackoutReportFormat.FieldNames.ToArray)
    End Sub
    ''' <summary>
    ''' Delegates to the generic base lookup, with the id typed as Integer.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function
#End Region

#Region " Open or Read Record - Start "
    ' Foolproof rule generates this method as our identifier = id
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt makes both 0 and Nothing take the error branch, while DBNull or non-numeric text
        ' throws InvalidCastException. A valid id is opened through a cleared filter on Id alone.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New BusinessObjects.PackoutReportFormat.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With 'filterArgs
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function
    ' This function is generated by the ORM
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region

#Region " Find Methods -  Start "

    ''' <summary>
    ''' Filters on code equality alone after clearing the constructor's default parameter.
    ''' </summary>
    Public Function OpenRecordByPackoutReportFormatCode(packoutReportFormatCode As String) As IMethodResult
        Dim filterArgs As New BusinessObjects.PackoutReportFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackoutReportFormatCode = packoutReportFormatCode
        End With 'filterArgs
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Unlike ValidateRecordUsingDatabase, this check does not exclude the current record's id, so
    ''' it returns True for the record's own code.
    ''' </summary>
    Public Function RecordExistsForPackoutReportFormatCode(packoutReportFormatCode As String) As Boolean
        Dim filterArgs As New PackoutReportFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackoutReportFormatCode = packoutReportFormatCode
        End With 'filterArgs
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region " Save Record And Add Child Records - Start "
    ''' <summary>
    ''' Passes straight through to the base implementation.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Thin web clients hand the entire save to DalvaVanProvider and skip the local validation
    ''' below. Locally the order is: field checks, database uniqueness and timestamp checks, an
    ''' early return when nothing changed, then insert or update, followed by reading back the
    ''' id and the new timestamp.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim aReturnValue As New MethodResult
        ' The action is fixed from mbIsNew before anything runs, because a successful save sets
        ' mbIsNew to False. Audit and broadcast therefore both see Add for a first save and Modify
        ' afterwards.
        Dim soft1 As IObjectEvents.zalbeRexAction
        If MyBase.mbIsNew = True Then
            soft1 = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Add
        Else
            soft1 = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Modify
        End If

        ' Thin web clients return here, before ReOpenRequired is reset and before any local
        ' validation. A provider failure maps to the Exception status, with its text returned
        ' through mr.ErrorMessage.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThinClientWebAPI, ISystemArguments.ClientTypeIndex.ThinClientWebAPIUsingApiControler
                Dim mr As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(soft1, ID)
                    End If
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Exception
                End If
                Return mr
        End Select

        ' Reset first, so that within this call only a zero-row write sets it back to True.
        MyBase.ReOpenRequired = False
        Dim returnErrors As List(Of Torvovia.Interfaces.IValidateRecordResult)

        ' Field checks and database checks fill one list, so the caller gets empty-field,
        ' duplicate-code and stale-timestamp errors together. The database checks run even when
        ' the field checks have already failed.
        returnErrors = ValidateRecord()

        ' Validate record uses the database and stored procedures to validate each column, i.e., to ensure that specified values do exist where required
        ' and to test uniqueness of values
        ValidateRecordUsingDatabase(returnErrors)

        If returnErrors.Count > 0 Then
            Return New Torvovia.Core.MethodResult(returnErrors)
        End If

        ' When nothing changed, the method reports success without running SQL, audit or
        ' broadcast, so OldId and mbIsNew keep their values.
        If HasChanges = False Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
            Dim sqlCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, MyBase.mbIsNew)
            ' Ensure record not changed by another user.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand) = 0 Then
                ' The UPDATE's WHERE requires both OldId and the timestamp read earlier. If
                ' another user saved in between, no row matches, and the record must be reopened
                ' before another attempt.
                MyBase.ReOpenRequired = True
                Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.UpdateError)
            End If
            ' On insert the new identity arrives in the ReturnId output parameter, filled by
            ' SCOPE_IDENTITY in the INSERT text, and replaces the row's id.
            If MyBase.mbIsNew Then
                If True Then
                    mDataRow.Item("PackoutReportFormatId") = CInt(mDb.GetParameterValue(sqlCommand, "ReturnId"))
                End If
            End If
            ' Storing the fresh timestamp lets the next update's WHERE match the row this call
            ' just wrote.
            If "ConcurTimeStamp".Length > 0 Then
                mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(sqlCommand, "ConcurTimeStamp")
            End If
            SaveRecordAudit(soft1)
            ' AcceptChanges runs after SaveRecordAudit, so the row still holds its pending changes
            ' while the audit is recorded.
            mDataRow.AcceptChanges()
            If broadCastEvents Then
                Broadcast(soft1, ID)
            End If
            ' Updates use OldId for @WhereId, and IsTimeStampCurrent filters on it. Without this
            ' line, a second save of a freshly inserted record would target id 0.
            MyBase.OldId = ID
            MyBase.mbIsNew = False
            aReturnValue.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            ' Any exception, including a failed conversion of ReturnId, becomes an error result.
            ' Values already written into mDataRow before the failure stay there.
            aReturnValue = New MethodResult("Error Saving Packout Report Format", ex)
        End Try
        Return aReturnValue

    End Function

    ''' <summary>
    ''' Thin web clients hand the whole checked and unchecked list to DalvaVanProvider. Locally,
    ''' each checked and unchecked value must convert with CInt, or InvalidCastException ends the
    ''' call.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThinClientWebAPI, ISystemArguments.ClientTypeIndex.ThinClientWebAPIUsingApiControler
                Dim mr As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Exception
                End If
                Return mr
        End Select

        Dim bulkId As Integer = CInt(parentId)
        Dim filterArgs As New PackoutReportFormat.FilterArguments
        With filterArgs
            For index = 0 To checkedValues.Length - 1
                Dim value As Integer = CInt(checkedValues(index))
                .ClearFilterParameters()
                If RecordExists(filterArgs) = False Then
                    Me.AddNew()
                    Dim mr As IMethodResult = Me.SaveRecord(False)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr
                    End If
                End If
            Next index

            ' For each unchecked id that exists, EnforceDelete is set and the row is deleted by
            ' filter, without broadcast and ignoring warnings. The first failing result returns at
            ' once, so earlier items stay processed. EnforceDelete remains True on this instance
            ' after the loop.
            For index = 0 To unCheckedValues.Length - 1
                Dim value As Integer = CInt(unCheckedValues(index))
                .ClearFilterParameters()
                .Id = value
                If RecordExists(filterArgs) = True Then
                    Me.EnforceDelete = True
                    Dim mr As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return mr
                    End If
                End If
            Next index
        End With
        ' Reached only when every iteration succeeded.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function


    ''' <summary>
    ''' Passes straight through to the base implementation.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ' SaveRecord Steps:
    '   1) Build the DbCommand
    '   2) AddInParameters
    '   3) Execute Procedure
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        ' The command text is chosen from mbIsNew, but the parameters follow bIsInsert. SaveRecord
        ' passes mbIsNew for both. They must agree, because the INSERT text expects an output-only
        ' @ConcurTimeStamp while the UPDATE text needs the old value as input.
        Dim myDbCommand As DbCommand
        If MyBase.mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ' Generates the text of a Insert SQL stored procedure
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        ' Only the code, description and DeletedDate columns are inserted, so the database
        ' supplies the id, the timestamp and CreatedDateTime. The trailing SELECT reads
        ' SCOPE_IDENTITY, which is limited to the current scope, and the new row's timestamp into
        ' the two output parameters.
        Dim strSql As New StringBuilder
        strSql.Append("INSERT INTO [dbo].[PackoutReportFormat](")
        strSql.Append(FieldNames.PackoutReportFormatCode)
        strSql.Append(", " & DISPLAY_FIELDNAME)

        strSql.Append(", " & FieldNames.DeletedDate)
        strSql.Append(") VALUES(")
        strSql.Append(" @" & FieldNames.PackoutReportFormatCode)
        strSql.Append(", @" & DISPLAY_FIELDNAME)
        strSql.Append(", @" & FieldNames.DeletedDate)
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackoutReportFormat] WHERE PackoutReportFormatId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSql.ToString())
    End Function

    ' Generates the text of a Update SQL stored procedure
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        ' The SET list comes from the base SaveRecordUpdateSQLGet. @WhereId is taken from OldId
        ' rather than the ID property, so changing ID does not redirect the update. The second
        ' statement copies @WhereId to @ReturnId and reads back the new timestamp.
        Dim strSql As New StringBuilder

        strSql.Append("UPDATE [dbo].[PackoutReportFormat] SET ")
        strSql.Append(SaveRecordUpdateSQLGet)
        strSql.Append(" WHERE PackoutReportFormatId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackoutReportFormat] WHERE PackoutReportFormatId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(strSql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.PackoutReportFormatCode, DbType.String, PackoutReportFormatCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, PackoutReportFormatDescription)

        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' The command is cast directly to SqlCommand, so it must come from a SQL Server Database;
        ' any other provider's command throws InvalidCastException. On insert the parameter is
        ' output only; on update it is InputOutput, carrying the old timestamp into the WHERE and
        ' receiving the new one.
        Dim prm As SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            prm.Direction = ParameterDirection.Output
        Else
            prm.Direction = ParameterDirection.InputOutput
            prm.Value = ConcurTimeStamp
        End If
        ' Both command texts assign @ReturnId, so the output parameter is added on every path.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region " Validate Record - Can Save, Can Delete and Is Time Stamp Current - Start "
    ''' <summary>
    ''' Only Nothing or "" fails. Since the setters trim, a description of "   " is stored as "" and
    ''' produces "Description must be specified." Error keys are the column names.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim aList As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        If String.IsNullOrEmpty(PackoutReportFormatCode) Then
            aList.Add(New Torvovia.Core.ValidateRecordResult("PackoutReportFormatCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(PackoutReportFormatDescription) Then
            aList.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return aList
    End Function

    ''' <summary>
    ''' Counts other rows with the same code, excluding this record's id. Saving record 7 with code
    ''' "A" while record 12 holds "A" gives a count of 1 and a duplicate error. A new row with ID 0
    ''' is compared against every row. A stale timestamp is reported as a separate error.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim filterArgs As New BusinessObjects.PackoutReportFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackoutReportFormatCode = PackoutReportFormatCode
            .Id(Torvovia.Interfaces.Constants.ArithmaticOperator.NotEqualTo) = CType(ID, Integer)
        End With 'filt
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("PackoutReportFormatCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' validate concurrency
        If Not IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Builds an Id filter from OldId and a ConcurTimeStamp filter from the value held now, then
    ''' lets the base overload decide whether the stored row still matches.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New BusinessObjects.PackoutReportFormat.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(OldId)
            .ConcurTimeStamp() = ConcurTimeStamp
        End With 'filterArgs
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region " Delete Records  - Start"

    ''' <summary>
    ''' Id 0 is refused before any call. Thin web clients delegate to DalvaVanProvider and pass
    ''' EnforceDelete through. Locally the steps are: reopen, DeleteRecordOK, DeleteChildren,
    ''' delete command, audit, broadcast. A failing step returns its result and the later steps
    ''' do not run.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Equals(0) matches only a boxed Integer zero. A value of 0L or "0" passes this guard and
        ' is stopped by OpenRecord's CInt check instead, and a Nothing value throws
        ' NullReferenceException here.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to delete " & Me.ClassNameAsWords & " & record where PackoutReportFormatId has not been specified.")
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThinClientWebAPI, ISystemArguments.ClientTypeIndex.ThinClientWebAPIUsingApiControler
                Dim mr As New Torvovia.Core.MethodResult
                ' The provider receives EnforceDelete and ignoreWarnings as they stand on this
                ' instance.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Exception
                End If
                Return mr
        End Select

        Try
            ' Open the row to ensure we get the latest time stamp.
            Dim methodResult As IMethodResult = Me.OpenRecord(value)
            ' When the record opened, its DeletedDate is earlier than the server date read through
            ' mDbTransaction, and EnforceDelete is False, the method reports success without
            ' deleting anything. The And on the last operand is always evaluated, but
            ' GetServerDate runs only when the open succeeded.
            If methodResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
            ' Do not delete if record does not exist
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult

            ' True is passed for ignoreWarnings, so the caller's ignoreWarnings argument does not
            ' affect this check.
            methodResult = Me.DeleteRecordOK(value, True)
            ' Do not delete if validation failed
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult
            ' delete child records.
            methodResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            ' A failure in DeleteChildren stops the method before the parent row is touched.
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return methodResult
            ' Get the filter arguments for delete record.
            ' Delete the record

            Dim filterArgs As New PackoutReportFormat.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
                ' The base CreateDeleteDbCommand builds the statement from the Id-only filter, and
                ' the command is disposed after it runs inside the shared transaction.
                Using dbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                End Using
            End With 'filterArgs
            ' RecordIsDeleted is set before the audit and broadcast run, so both see the record as
            ' deleted.
            MyBase.RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' SQL Server error 547, a constraint conflict, gets a message from
            ' CreateForeignKeyConstraintErrorMessage. Every other exception is wrapped with the
            ' generic delete text plus its message.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Return New Torvovia.Core.MethodResult("Error Deleting 'Packout Report Format' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Thin web clients get the provider's error and warning text in the result, with the status
    ''' set to Error on refusal. Locally, checks run in order: an existing error message returns the
    ''' Error result, ignoreWarnings returns a new Success, and a warning message returns the Error
    ''' result. Nothing in this method fills those messages, so the local path ends in Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.Error)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThinClientWebAPI, ISystemArguments.ClientTypeIndex.ThinClientWebAPIUsingApiControler
                ' Thin web clients receive both the error text and the warning text from
                ' DalvaVanProvider.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error
                End If
                Return methodResult
        End Select

        Dim name As String = ClassNameAsWords
        If Len(methodResult.ErrorMessage) > 0 Then Return methodResult
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(methodResult.WarningMessage) > 0 Then Return methodResult
        ' Check for children etc.
        ' Passed all checks. delete permitted.
        methodResult.Result = IMethodResult.MethodResultStatus.Success
        Return methodResult
    End Function
    ' Foolproof rule generates the DeleteRecords by ids method which calls 
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built from mSysArgs alone, without this instance's
        ' mDbTransaction.
        Return DeleteRecordsByIds(New PackoutReportFormat(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ' Generates the delete a record function.
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The filter carries only the constructor's default parameter. Deletes run without
        ' broadcast and without ignoring warnings.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ' Generates the delete child records function when foreign keys exist.
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' No child tables are touched, so DeleteRecord always moves straight to deleting the row
        ' itself.
        Try
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packout Report Format", ex)
        End Try
    End Function
    ' Get the filter arguments for deleting, i.e. if EnforceDelete is true then we delete regardless.
    Private Function GetDeleteFilterArguments() As FilterArguments
        ' Returns a filter that keeps the constructor's default parameter unless EnforceDelete is
        ' set, in which case all parameters are cleared.
        Dim filterArgs As New PackoutReportFormat.FilterArguments()
        If MyBase.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

#End Region

#Region " RecordIsDeleted Methods - Start "
    ' If the table has a DeletedDate column in it, the ORM will generate the ReActivateRecord
    ' Note the procedure will reactivate the selected record and any child records where the DeletedDateTime matches the
    ' DeletedDateTime of the selected record.  This stops the reactivation of records that were deleted before the selected record.
    Public Overrides Sub ReActivateRecord(value As Object)
        ' The work happens on a separate instance, so this instance's row is unchanged. The
        ' deleted date minus one minute is captured before the date is cleared: a record deleted
        ' at 10:30 passes 10:29 to ReActivateChildRecords. Open or save failures are thrown as
        ' ApplicationException carrying the result's message.
        If "DeletedDate".Length = 0 Then Exit Sub
        Dim aPackoutReportFormat As New PackoutReportFormat(mSysArgs, mDbTransaction)
        Dim aMethodResult As IMethodResult = aPackoutReportFormat.OpenRecord(value)
        If aMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(aMethodResult.ErrorMessage)
        Dim originalDeletedDate As Date = aPackoutReportFormat.DeletedDate.AddMinutes(-1)
        aPackoutReportFormat.DeletedDate = EmptyDateValue
        aMethodResult = aPackoutReportFormat.SaveRecord
        If aMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(aMethodResult.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub
    ''' <summary>
    ''' This table reactivates no child records.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

#End Region

#Region " List by Filter Argument as Query Implementation - Start "

    ''' <summary>
    ''' Starts from a new FilterArguments, which still holds the constructor's default DeletedDate
    ''' parameter.
    ''' </summary>
    Public Function PackoutReportFormats() As IQueryable(Of PackoutReportFormat)
        Return PackoutReportFormats(New PackoutReportFormat.FilterArguments())
    End Function
    ''' <summary>
    ''' All six columns are read, and each row is loaded into its own instance sharing this
    ''' transaction. AsQueryable wraps an in-memory array, so LINQ operators applied by callers run
    ''' in memory, not as SQL.
    ''' </summary>
    Private Function PackoutReportFormats(filterArgs As IFilterArguments) As IQueryable(Of PackoutReportFormat)
        Dim returnList As New List(Of PackoutReportFormat)
        Dim dat As DataTable
        Dim sql As String = "SELECT  PackoutReportFormatId, PackoutReportFormatCode, PackoutReportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackoutReportFormat]"
        Dim optionalWhereExpression As String = String.Empty
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, optionalWhereExpression)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each dr As DataRow In dat.Rows
            Dim obj As New PackoutReportFormat(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            returnList.Add(obj)
        Next
        Return returnList.ToArray.AsQueryable()
    End Function
#End Region

#Region " Fetch the list of records controls, grids, etc - Start "
    ''' <summary>
    ''' The aliases contain spaces, giving the returned DataTable readable column headers. Rows are
    ''' ordered by description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackoutReportFormatId, PackoutReportFormatCode As [Packout Report Format Code], PackoutReportFormatDescription As [Packout Report Format Description] FROM [dbo].[PackoutReportFormat]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackoutReportFormatDescription"
    ' Foolproof rule generated all this code for me to support the ListAsDataTable, the method does not exist in MasterClass.vb
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Thin web clients get the provider's table. Locally only an empty OptionalStringArgument is
    ''' accepted; Nothing also matches, because VB compares Nothing equal to "". Any other value
    ''' throws SystemException. The WHERE clause comes from CreateWhereFromArrayList.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThinClientWebAPI, ISystemArguments.ClientTypeIndex.ThinClientWebAPIUsingApiControler
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        ' Open a Database reader and get all records to return to caller.

        Dim sql As String
        Dim orderbySQL As String
        Dim groupbySQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = LIST_SQL
                orderbySQL = LIST_SQL_ORDER_BY
                groupbySQL = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim optionalWhereExpression As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim table As System.Data.DataTable
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, optionalWhereExpression, orderbySQL, groupbySQL)
            table = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        Return table
    End Function
    ''' <summary>
    ''' Starts from a new filter holding only the constructor's default parameter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Dim filterArgs As New BusinessObjects.PackoutReportFormat.FilterArguments
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Returns two columns, ID and Code, sorted by code ascending. The base overload runs the
    ''' query. An OptionalStringArgument other than empty throws SystemException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim sql As String
        Dim orderbySQL As String
        Dim groupbySQL As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupbySQL = ""
                orderbySQL = ""
                sql = "SELECT  " & PackoutReportFormat.TABLE_NAME & ".PackoutReportFormatId As [ID], " & PackoutReportFormat.TABLE_NAME & ".PackoutReportFormatCode AS [Code] FROM " & PackoutReportFormat.TABLE_NAME
                orderbySQL = " ORDER BY " & PackoutReportFormat.TABLE_NAME & ".PackoutReportFormatCode ASC"
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim optionalWhereExpression As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, optionalWhereExpression, orderbySQL, groupbySQL)
    End Function
#Region " Fetch List methods - SP call, array filter, Sort "
    ' NB Fetch functions - i.e. FetchListWith etc is used by radForms to perform lookups
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' Uniqueness is judged on the code column alone, mapped through GetMappedFieldNames, and
        ' only within the rows of the given DataTable, not the database.
        Dim colNames As String() = New String() {"PackoutReportFormatCode"}
        colNames = GetMappedFieldNames(colNames)
        ' even though we have specified no pk column, this function works fine.
        Return Data.IsRecordUniqueInDataTable(datTable, row, colNames)
    End Function
    ' This method has been generated by FoolProof ORM code generator
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        ' With an empty order clause, rows come back in whatever order the database returns.
        Dim orderbySql As String = String.Empty
        Return FetchList(filterArgs, orderbySql)
    End Function
    ' This method has been generated by FoolProof ORM code generator
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderbySql As String) As Object
        ' A Nothing filter is replaced with a new one. The select covers id, code, description,
        ' deleted date and timestamp under display aliases, leaving out CreatedDateTime.
        If filterArgs Is Nothing Then filterArgs = New PackoutReportFormat.FilterArguments
        Dim selectSql As String
        Dim optionalGroupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT " & PackoutReportFormat.TABLE_NAME & ".PackoutReportFormatId AS [ID], " & PackoutReportFormat.TABLE_NAME & ".PackoutReportFormatCode AS [Code], " & PackoutReportFormat.TABLE_NAME & ".PackoutReportFormatDescription AS [Description], " & PackoutReportFormat.TABLE_NAME & ".DeletedDate AS [Deleted Date], " & PackoutReportFormat.TABLE_NAME & ".ConcurTimeStamp AS [Concur Time Stamp] FROM " & PackoutReportFormat.TABLE_NAME & " "
                optionalGroupBySql = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim optionalWhereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, optionalWhereSql, orderbySql, optionalGroupBySql)
    End Function

    ''' <summary>
    ''' Locally no fetch name is handled, so every call throws SystemException. Thin web clients
    ''' delegate to DalvaVanProvider.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThinClientWebAPI, ISystemArguments.ClientTypeIndex.ThinClientWebAPIUsingApiControler
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
                ' Add additional Select case statements to support your custom fetch
            Case Else
                Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & MyClass.GetType().Name)
        End Select

    End Function
    ''' <summary>
    ''' Locally every method name returns False with errmsg set; nothing throws. Thin web
    ''' clients delegate to DalvaVanProvider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThinClientWebAPI, ISystemArguments.ClientTypeIndex.ThinClientWebAPIUsingApiControler
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyClass.GetType().Name
                Return False
        End Select

    End Function
    ''' <summary>
    ''' Follows the same pattern as the string overload: the provider handles thin web clients, and
    ''' locally every name returns False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ThinClientWebAPI, ISystemArguments.ClientTypeIndex.ThinClientWebAPIUsingApiControler
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
                ' Add additional Select case statements to support generic operations
                ' Use Case Torvovia.Interfaces.Constants.OperationNameSaveAndClose, also for Quests.
                ' Return True or False depending on whether or not the query returns true.
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyClass.GetType().Name
                Return False
        End Select
    End Function

#End Region

#Region " List Methods supporting custom filters and sorting - Start "

    Public Function ListAsPackoutReportFormats() As List(Of PackoutReportFormat)
        ' Passes Nothing as the filter to Data.CreateCommand, unlike PackoutReportFormats, which
        ' passes a new FilterArguments holding the default parameter.
        Return ListAsPackoutReportFormats(Nothing)
    End Function
    ''' <summary>
    ''' Runs the same six-column query as PackoutReportFormats but returns the List itself rather
    ''' than a queryable.
    ''' </summary>
    Private Function ListAsPackoutReportFormats(filterArgs As IFilterArguments) As List(Of PackoutReportFormat)
        Dim returnList As New List(Of PackoutReportFormat)
        Dim dat As DataTable
        Dim sql As String = "SELECT  PackoutReportFormatId, PackoutReportFormatCode, PackoutReportFormatDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackoutReportFormat]"
        Dim optionalWhereExpression As String = String.Empty
        Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, optionalWhereExpression)
            dat = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each dr As DataRow In dat.Rows
            Dim obj As New PackoutReportFormat(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            returnList.Add(obj)
        Next
        Return returnList
    End Function

    ''' <summary>
    ''' The base result is cast to DataTable, and each row is loaded into a new instance. The
    ''' columns present depend on propertyList.
    ''' </summary>
    Public Function ListAsPackoutReportFormatsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PackoutReportFormat)
        Dim returnList As New List(Of PackoutReportFormat)
        Dim dat As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each dr As DataRow In dat.Rows
            Dim obj As New PackoutReportFormat(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            returnList.Add(obj)
        Next
        Return returnList
    End Function
#End Region

#Region " List Methods supported by Field Specific FilterArguments - Start "
    ' This method is generated by the ORM
    Public Function PackoutReportFormatsByDeletedDate(value As DateTime) As IQueryable(Of PackoutReportFormat)
        ' The operator is GreaterThanOrEqualTo, so the result holds rows whose DeletedDate is at
        ' or after value, not only rows equal to it. ClearFilterParameters is not called, so the
        ' constructor's default parameter stays in place.
        Dim filterArgs As New PackoutReportFormat.FilterArguments
        filterArgs.DeletedDate(Torvovia.Interfaces.Constants.ArithmaticOperator.GreaterThanOrEqualTo) = value
        Return PackoutReportFormats(filterArgs)
    End Function
    ''' <summary>
    ''' Same DeletedDate filter as above, returned through ListAsDataTable with its display aliases
    ''' and description order.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New PackoutReportFormat.FilterArguments
        filterArgs.DeletedDate(Torvovia.Interfaces.Constants.ArithmaticOperator.GreaterThanOrEqualTo) = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' Same filter, returned as a List of loaded instances.
    ''' </summary>
    Public Function ListAsPackoutReportFormatsByDeletedDate(value As Date) As List(Of PackoutReportFormat)
        Dim filterArgs As New PackoutReportFormat.FilterArguments
        filterArgs.DeletedDate(Torvovia.Interfaces.Constants.ArithmaticOperator.GreaterThanOrEqualTo) = value
        Return ListAsPackoutReportFormats(filterArgs)
    End Function
    ''' <summary>
    ''' Same filter, returned as the ID and Code combo table.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New PackoutReportFormat.FilterArguments
        filterArgs.DeletedDate(Torvovia.Interfaces.Constants.ArithmaticOperator.GreaterThanOrEqualTo) = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' Same filter, returning only the count of matching rows.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New PackoutReportFormat.FilterArguments
        filterArgs.DeletedDate(Torvovia.Interfaces.Constants.ArithmaticOperator.GreaterThanOrEqualTo) = value
        Return RecordCount(filterArgs)
    End Function
#End Region

#End Region

#Region " Packout Report Format Index - Start "
    ''' <summary>
    ''' Some names are aliases that share a number with an earlier member, so comparisons by value
    ''' treat them as equal, and ToString on a shared value may return either name.
    ''' </summary>
    Public Enum PackoutReportFormatIndex As Integer
        Undefined = 0
        GardeVia = 1
        VeldeRix = 2
        PackingStation = 3
        EvtaLia = 4
        ZennoTra = 5
        AutoCalculateWaste = 6
        Overpack = 7
        DalvaTroStandard = 8
        DalvaTroIxrolio = 9
        DalvaTroDorviVia = 10
        DalvaTroBraronor = 11
        BrasaZaquash = 12
        FenmeBex = 13
        BelraNor = 14
        BrideVia = 15
        EvtaLiaNew = 16
        Rice = 17
        BelraNorVic = 18
        AvocadoEvtaTor = 19
        ''' <summary>
        ''' These four aliases reuse the numbers 12, 3, 7 and 8.
        ''' </summary>
        AvocadoElviriaBrasaZaquash = BrasaZaquash
        Lanlebex = PackingStation
        ObvaroOverpack = Overpack
        DalvatroStandardReport = DalvaTroStandard
        ' Values 20 on: value not given by any caller
        NewZealandFruit = 20
        NormerixLiteSpreadsheet = 21
        CYNETEC = 22
        FensaLinPackaging = 23
        BelneFen = 24
        BelvarexPackaging = 25
        DalvatroVelralin = 26
        ANT = 27
        ObvoToRun = 28
        EVRETO = 29
        ASP = 30
        ANTComponents = 31
        GaltatiaFreshPack = 32
        DalvatroPalletGangReport = 33
        ''' <summary>
        ''' NewZealand shares 20 with NewZealandFruit, and DefaultPackoutReport shares 21 with
        ''' NormerixLiteSpreadsheet.
        ''' </summary>
        NewZealand = NewZealandFruit
        DefaultPackoutReport = NormerixLiteSpreadsheet
    End Enum
#End Region

End Class
