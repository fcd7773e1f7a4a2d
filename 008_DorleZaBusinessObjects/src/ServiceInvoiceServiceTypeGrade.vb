Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction
Imports DorleZa.Models

<DataContract()> _
Public Class ServiceInvoiceServiceTypeGrade
Inherits BaseBusinessClass

#Region "CONSTANTs Related to this Object"
''' <summary>
''' The display field is the service type foreign key, so lists and descriptions show that
''' number rather than a name.
''' </summary>
Public Const DISPLAY_FIELDNAME As String = "ServiceInvoiceServiceTypeId"
Public Const ClassNameToText As String = "Service Invoice Service Type Grade"
Public Const TABLE_NAME As String = "[dbo].[ServiceInvoiceServiceTypeGrade]"
Private _serviceInvoiceServiceType As ServiceInvoiceServiceType
Private _grade As Grade

#End Region

#Region "Variables and properties"
Public SkipDbUniquesness As Boolean

#End Region

#Region "Filter Arguments"
Public Class FilterArguments
    Inherits BaseFilterArguments
    Public Sub New()
        ' Every new FilterArguments starts with this default DeletedDate parameter. Callers
        ' that want a lookup by key alone call ClearFilterParameters first.
        AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

    Public Property Id(Optional arithOperator As String = "=") As Integer
        Get
Return GetFilterValue(TABLE_NAME,"ServiceInvoiceServiceTypeGradeId", 0)
        End Get
        Set(ByVal value As Integer)
SetFilter(TABLE_NAME, "ServiceInvoiceServiceTypeGradeId", DbType.Int32, value, arithOperator)
End Set
    End Property
    Public Property ServiceInvoiceServiceTypeId(Optional arithOperator As String = "=") As Integer
        Get
Return GetFilterValue(TABLE_NAME,DISPLAY_FIELDNAME, 0)
        End Get
        Set(ByVal value As Integer)
SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
End Set
    End Property

    Public Property GradeId(Optional arithOperator As String = "=") As Integer
        Get
Return GetFilterValue(TABLE_NAME,"GradeId", 0)
        End Get
        Set(ByVal value As Integer)
SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
End Set
    End Property

    Public Property DeletedDate(Optional arithOperator As String = "=") As Date
        Get
Return GetFilterValue(TABLE_NAME,"DeletedDate", Date.MinValue)
        End Get
        Set(ByVal value As Date)
SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
End Set
    End Property
Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
End Sub

    Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
        Get
Return GetFilterValue(TABLE_NAME,"CreatedDateTime", Date.MinValue)
        End Get
        Set(ByVal value As Date)
SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
End Set
    End Property
Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
End Sub

    Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
        Get
Return GetFilterValue(Of Byte())(TABLE_NAME,"ConcurTimeStamp", Nothing)
        End Get
        Set(ByVal value As Byte())
SetFilter(TABLE_NAME, "ConcurTimeStamp", Dbtype.Binary, value, arithOperator)
End Set
    End Property

End Class
#End Region

#Region "IFilterarguments and its implementation"
Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments
End Function

#End Region

#Region "Fieldnames Class"
''' <summary>
''' A simple collection of FieldNames for this object
''' </summary>
''' <remarks></remarks>
Public Class FieldNames

    Public Const Id As String = "ServiceInvoiceServiceTypeGradeId"
    Public Const ServiceInvoiceServiceTypeGradeId As String = "ServiceInvoiceServiceTypeGradeId"
    Public Const ServiceInvoiceServiceTypeId As String = "ServiceInvoiceServiceTypeId"
    Public Const GradeId As String = "GradeId"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    ''' <summary>
    ''' The column order matches FieldNames.ToArray and the columns built in mDataTableInit.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  ServiceInvoiceServiceTypeGradeId, ServiceInvoiceServiceTypeId, GradeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ServiceInvoiceServiceTypeGrade]"

    ''' <summary>
    ''' The order matches mDataTableInit; InitDataRow and GetFieldNames rely on this list.
    ''' </summary>
    Public Shared Function ToArray() As String()
        Return New String() {ServiceInvoiceServiceTypeGradeId, ServiceInvoiceServiceTypeId, GradeId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
    End Function
End Class
#End Region


#Region "Class Level Constants"

Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ServiceInvoiceServiceTypeId"
''' <summary>
''' The list aliases the service type key as the grid heading and returns no DeletedDate column.
''' </summary>
Private Const LIST_SQL As String = "SELECT ServiceInvoiceServiceTypeGradeId, GradeId, ServiceInvoiceServiceTypeId As [Service Invoice Service Type] FROM [dbo].[ServiceInvoiceServiceTypeGrade]"

#End Region

#Region "GetPropertysFieldName"
Public Shared Function GetPropertysFieldName(m as System.Reflection.MemberInfo) As String
Select Case m.Name
Case "ID"	' Always return the true name of the primary key field if asked (saves a lot of testing didderent primary key names elsewhere in the code)
Return "ServiceInvoiceServiceTypeGradeId"
Case ServiceInvoiceServiceTypeGrade.DISPLAY_FIELDNAME
Return ServiceInvoiceServiceTypeGrade.DISPLAY_FIELDNAME
Case "GradeId"
Return "GradeId"
Case "DeletedDate"
Return "DeletedDate"
Case "CreatedDateTime"
Return "CreatedDateTime"
Case "ConcurTimeStamp"
Return "ConcurTimeStamp"
Case Else
' Any property not mapped above cannot be used in a filter expression and throws.
Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
End Select
End Function
#End Region

Public Overrides ReadOnly Property GenericUIEnabled As Boolean
Get
Return False
End Get
End Property

Public Overrides Function ToString() As String
Return UniqueDescription()
End Function

Public Overrides ReadOnly Property UniqueDescription() As String
Get
Dim descriptionBuilder As New System.Text.StringBuilder
' The builder is always empty here, so no separator is added and the description is
' only the service type key, e.g. "42".
If descriptionBuilder.Length > 0 Then
descriptionBuilder.Append(", ")
End If
descriptionBuilder.Append(ServiceInvoiceServiceTypeId.ToString())
Return descriptionBuilder.ToString
End Get
End Property

Public Overrides ReadOnly Property FindMember() As String
Get
' two values - a find member, may not be value member

Return ""					' can be an empty string
End Get
End Property

Public Overrides ReadOnly Property PrimaryKeyFieldName As String
Get
Return FieldNames.ServiceInvoiceServiceTypeGradeId
End Get
End Property

Public Overrides ReadOnly Property ValueMember() As String
Get
' data structure value member ? - allow combobox lists
Return FieldNames.ServiceInvoiceServiceTypeGradeId
End Get
End Property

Public Overrides ReadOnly Property DisplayMember() As String
Get
' any thing you like - allow combobox lists
Return ServiceInvoiceServiceTypeGrade.DISPLAY_FIELDNAME
End Get
End Property

Public Overrides ReadOnly Property TableName() As String
Get
Return ServiceInvoiceServiceTypeGrade.TABLE_NAME
End Get
End Property

''' <summary>
''' Use when we have been notified that the object has been changed
''' </summary>
''' <value></value>
''' <remarks></remarks>
Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
Get
Return MyBase.ObjectHasBeenUpdated
End Get
End Property

Public Overrides Property ID As Object
Get
' A null key reads as 0, which OpenRecord and DeleteRecord both treat as no key
' specified.
If IsDBNull(mDataRow(FieldNames.ServiceInvoiceServiceTypeGradeId)) Then
Return 0
Else
Return mDataRow(FieldNames.ServiceInvoiceServiceTypeGradeId)
End If
End Get
Set(ByVal value As Object)
' Nothing and DBNull both store DBNull, which the getter then reports as 0.
If (value Is Nothing) OrElse IsDBNull(value) Then
mDataRow(FieldNames.ServiceInvoiceServiceTypeGradeId) = DBNull.Value
Else
mDataRow(FieldNames.ServiceInvoiceServiceTypeGradeId) = value
End If
End Set
End Property

#Region "ServiceInvoiceServiceTypeId Property"
''' <summary>
''' Gets or sets the ServiceInvoiceServiceTypeId
''' </summary>
''' <value>Integer</value>
''' <returns>Integer</returns>
''' <remarks></remarks>
<DisplayName("Service Invoice Service Type"), _
Required(ErrorMessage:="Service Invoice Service Type is required"), _
RadPropertyKey(ServiceInvoiceServiceTypeGrade.TABLE_NAME, FieldNames.ServiceInvoiceServiceTypeId), _
UIHint("DDLServiceInvoiceServiceTypes"), RadListFilter()> _
Public Property ServiceInvoiceServiceTypeId() As Integer
Get
' A new row cannot hold DBNull here because the column defaults to -1. A DBNull loaded
' from elsewhere would make CInt throw.
Return CInt(mDataRow(ServiceInvoiceServiceTypeGrade.DISPLAY_FIELDNAME))
End Get
Set(ByVal value As Integer)
mDataRow(ServiceInvoiceServiceTypeGrade.DISPLAY_FIELDNAME) = value
End Set
End Property
''' <summary>
''' The value returned when the OpenRecord method is called
''' </summary>
''' <remarks></remarks>
Public ReadOnly Property ServiceInvoiceServiceType() As ServiceInvoiceServiceType
Get

If _serviceInvoiceServiceType Is Nothing Then
' The related object shares this object's system arguments and transaction, so it
' reads inside the same transaction.
_serviceInvoiceServiceType = New ServiceInvoiceServiceType(mSysArgs, mDbTransaction)
_serviceInvoiceServiceType.AddNew()
End If
With _serviceInvoiceServiceType
' Reloads only when the cached object's ID no longer matches the current foreign
' key, so repeated reads of the same key do not query again.
If CInt(.ID) <> Me.ServiceInvoiceServiceTypeId Then
	If Me.ServiceInvoiceServiceTypeId = -1 Then
		.AddNew()
	Else
		Dim openResult As IMethodResult = .OpenRecord(Me.ServiceInvoiceServiceTypeId)
		If openResult.Result <> MethodResultStatus.Success Then
			' The cache is cleared before throwing so the next read starts with a
			' fresh object. The With block still holds the old reference, so
			' .ClassNameAsWords can still read it.
			_serviceInvoiceServiceType = Nothing
			Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
		End If
	End If
End If
End With
Return _serviceInvoiceServiceType
End Get
End Property
#End Region
#Region "GradeId Property"
''' <summary>
''' Gets or sets the GradeId
''' </summary>
''' <value>Integer</value>
''' <returns>Integer</returns>
''' <remarks></remarks>
<DisplayName("Grade"), _
Required(ErrorMessage:="Grade is required"), _
RadPropertyKey(ServiceInvoiceServiceTypeGrade.TABLE_NAME, FieldNames.GradeId), _
UIHint("DDLGrades"), RadListFilter()> _
Public Property GradeId() As Integer
Get
Return CInt(mDataRow(FieldNames.GradeId))
End Get
Set(ByVal value As Integer)
mDataRow(FieldNames.GradeId) = value
End Set
End Property
''' <summary>
''' The value returned when the OpenRecord method is called
''' </summary>
''' <remarks></remarks>
Public ReadOnly Property Grade() As Grade
Get

If _grade Is Nothing Then
_grade = New Grade(mSysArgs, mDbTransaction)
_grade.AddNew()
End If
With _grade
If CInt(.ID) <> Me.GradeId Then
	If Me.GradeId = -1 Then
		.AddNew()
	Else
		Dim openResult As IMethodResult = .OpenRecord(Me.GradeId)
		If openResult.Result <> MethodResultStatus.Success Then
			' As for ServiceInvoiceServiceType: clear the cache, then throw with
			' the failed object's name.
			_grade = Nothing
			Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
		End If
	End If
End If
End With
Return _grade
End Get
End Property
#End Region
#Region "DeletedDate Property"
''' <summary>
''' Gets or sets the DeletedDate
''' </summary>
''' <value>Date</value>
''' <returns>Date</returns>
''' <remarks></remarks>
<DisplayName("Deleted Date"), _
DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), _
RadPropertyKey(ServiceInvoiceServiceTypeGrade.TABLE_NAME, FieldNames.DeletedDate)> _
Public Property DeletedDate() As Date
Get
Return CDate(mDataRow(FieldNames.DeletedDate))
End Get
Set(ByVal value As Date)
  	' A Date of Nothing is Date.MinValue; it is stored as Constants.EmptyDateValue so that one
  	' value means not deleted. RecordIsDeleted follows whatever date is stored.
  	If value = Nothing Then value =  Constants.EmptyDateValue
RecordIsDeleted = (Not value = Constants.EmptyDateValue)
mDataRow(FieldNames.DeletedDate) = value
End Set
End Property
#End Region
#Region "CreatedDateTime Property"
''' <summary>
''' Gets the CreatedDateTime
''' </summary>
''' <value>Date</value>
''' <returns>Date</returns>
''' <remarks></remarks>
<DisplayName("Created Date Time"), _
DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), _
RadPropertyKey(ServiceInvoiceServiceTypeGrade.TABLE_NAME, FieldNames.CreatedDateTime)> _
Public ReadOnly Property CreatedDateTime() As Date
Get
' The column has no default, so a row not loaded from the database may hold DBNull;
' that reads as Date.MinValue.
If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
Return Nothing
Else
Return CDate(mDataRow(FieldNames.CreatedDateTime))
End If
End Get
End Property
#End Region
#Region "ConcurTimeStamp Property"
''' <summary>
''' Gets or sets the ConcurTimeStamp
''' </summary>
''' <value>Byte()</value>
''' <returns>Byte()</returns>
''' <remarks></remarks>
<DisplayName("Concur Time Stamp"), _
UIHint("HiddenInput"), _
RadPropertyKey(ServiceInvoiceServiceTypeGrade.TABLE_NAME, FieldNames.ConcurTimeStamp)> _
Public Overrides Property ConcurTimeStamp() As Byte()	
Get
' This is Nothing until the record has been inserted or loaded, because the column
' default is Nothing.
If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
	Return Nothing
Else
	Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
End If
End Get
Set(ByVal value As Byte())
mDataRow(FieldNames.ConcurTimeStamp) = value
End Set
End Property
#End Region

#Region "Basic DB Methods for the Data Object and private helpers"
Public Overrides Sub AddNew()

    mbIsNew = True
    OldId = 0 'not strictly necessary, but will help prevent bugs
    RecordIsDeleted = False
    mDataRow = CreateDataRow()

' The INSERT does not include this column, so this value lives only in the in-memory row.
mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

End Sub
Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0 'not strictly necessary, but will help prevent bugs
' Zeroing the key with mbIsNew set makes the next save insert a copy. The insert's
' output-only timestamp parameter ignores the copied stamp.
mDataRow(FieldNames.ServiceInvoiceServiceTypeGradeId) = 0
End Sub

''' <summary>
''' Tests for the existance of a record in the database without worrying about whether it is deleted or now
''' </summary>
''' <param name="filterArgs"></param>
''' <returns>True if the record exists in the database</returns>
''' <remarks></remarks>
Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
End Function

Public Overrides Function RecordExists(value As Object) As Boolean
    If IsDbNull(value) Then
        Return False
    Else
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Clearing removes the default DeletedDate filter, so the check finds the key
            ' whether or not the record is deleted.
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End If

End Function

Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
' A fresh instance's empty row supplies the column defaults (key 0, links -1, empty
' deleted date) that InitDataRow uses.
Dim objectNewData As DataRow = New ServiceInvoiceServiceTypeGrade(mSysArgs, mDbTransaction).mDataTable.NewRow
InitDataRow(dataRow, objectNewData, FieldNames.ToArray)
End Sub

Public Function GetIdByCode(ByVal value As String) As Integer
Return MyBase.GetIdByCode(Of Integer)(value)
End Function

Public Overrides Function GetFieldNames() As String()
   Return FieldNames.ToArray
End Function

''' <summary>
''' Open the (only) record where the primary key = value
''' </summary>
''' <returns>Returns a IMethodResult object</returns>
''' <remarks></remarks>
Public Overrides Function OpenRecord(value As Object) As IMethodResult
' Key 0 returns NoKeyFound without querying. CInt of Nothing also gives 0.
If CInt(value) = 0 Then
Return New MethodResult(MethodResultStatus.NoKeyFound, "Unable to open record where Id has not been specified.")
Else
Dim filterArgs As New FilterArguments

With filterArgs
.ClearFilterParameters()
.Id("=") = CInt(value)
End With

Return OpenRecordByFilterArguments(filterArgs)
End If

End Function

Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
Return MyBase.OpenRecordByFilterArguments(filterArgs)
End Function

Public Overrides Function SaveRecord() As IMethodResult
Return MyBase.SaveRecord()
End Function

Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

Dim saveResult As IMethodResult = New MethodResult
Dim action As zalbeRexAction

'0 - Determine if this is a new record
    If mbIsNew Then
        action = zalbeRexAction.RecordCreated
    Else
        action = zalbeRexAction.RecordUpdated
    End If

    ' App-server and WCF clients hand the whole save to the data provider and return here. No
    ' local validation, SQL, audit or AcceptChanges runs in this process.
    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.WCF
            Dim dal As New MethodResult
            If mSysArgs.DalvaVanProvider.SaveRecordData(Me, dal.ErrorMessage) Then
                If broadCastEvents Then
                    Broadcast(action, ID)
                End If
                dal.Result = MethodResultStatus.Success
            Else
                dal.Result = MethodResultStatus.BusinessValidationError
            End If
            Return dal
        
        ' Local mode continues into validation. It returns early on any error or when nothing
        ' has changed; otherwise it falls through past End Select into the SQL save.
        Case Else
'1 - Validate data - opportunity to suppress any errors/warnings within OK to save coding
    ReOpenRequired = False
Dim errors As List(Of IValidateRecordResult) = ValidateRecord()

'2 - Validate data that can't be validated without reference to the database
ValidateRecordUsingDatabase(errors)

    '3 - Check for errors or warnings
    If errors.Count > 0 Then
        saveResult = New MethodResult(errors)
        Return saveResult
    End If
'4 - Save this object if necessary
    If Me.HasChanges = False Then
        Return New MethodResult(MethodResultStatus.Success)
    End If
        End Select

Try
Dim sqlCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
Dim affectedRows As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand)
' Zero rows means no row matched the loaded key and stamp. The caller must reopen the
' record before saving again, and none of the later steps (audit, AcceptChanges,
' broadcast) run.
If affectedRows = 0 Then
ReOpenRequired = True	' Auto Reopen
Return New MethodResult(MethodResultStatus.FailedReOpenRequired)
End If

If mbIsNew Then
' Only an insert takes its key from ReturnId; an update keeps the key already in
' the row.
mDataRow(FieldNames.ServiceInvoiceServiceTypeGradeId) = CInt(mDb.GetParameterValue(sqlCommand, "ReturnId"))
End If
' The constant is never empty, so the new timestamp is always copied into the row
' after a save.
If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(sqlCommand, "ConcurTimeStamp")

'5 - Store the audit change
SaveRecordAudit(action)

'6 - Change State back to false
        mDataRow.AcceptChanges()

'7 - Broadcast this record has been modified and save the ID (must be done before mbIsNew is reset)
        If broadCastEvents Then
            Broadcast(action, ID)
        End If

'8 - Reset Control variables
        OldId = ID
        mbIsNew = False

'9 - Return the appropriate result
saveResult.Result = MethodResultStatus.Success
Return saveResult

Catch ex As Exception
Return New MethodResult("Error Saving Service Invoice Service Type Grade", ex)
End Try

End Function
Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) _
As IMethodResult

Select Case mSysArgs.ClientType
' Remote clients hand the checked list to the data provider and return without doing
' any local work.
Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.WCF
Dim dal As New MethodResult
If mSysArgs.DalvaVanProvider.SaveCheckedListData(CType(Me, IDataObject), parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, dal.ErrorMessage) Then
	dal.Result = MethodResultStatus.Success
Else
	dal.Result = MethodResultStatus.BusinessValidationError
End If
Return dal

Case Else

    ' Local Variables
Dim i As Integer

Select Case parentObjectTypeName
Case Else
' No Action Implemented
Dim actualParentId As Integer = parentId

End Select

' Do the actual work
Dim filterArgs As New FilterArguments

For i = 0 To checkedValues.Length - 1
Dim value As Integer = checkedValues(i)
' Add or update the checked values

With filterArgs
.ClearFilterParameters()
.ServiceInvoiceServiceTypeId("=") = CInt(parentId)
.GradeId("=") = value
			
If Not RecordExists(filterArgs) Then	
			AddNew()
			ServiceInvoiceServiceTypeId = CInt(parentId)
			GradeId = value
	
				Dim result As IMethodResult = SaveRecord(False)
	If result.Result <> MethodResultStatus.Success Then
		Return result
	End If
End If
End With
Next

For i = 0 To unCheckedValues.Length - 1
Dim value As Integer = unCheckedValues(i)

With filterArgs
.ClearFilterParameters()
.ServiceInvoiceServiceTypeId("=") = CInt(parentId)
.GradeId("=") = value

If RecordExists(filterArgs) Then
	EnforceDelete = True
	Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
	If result.Result <> MethodResultStatus.Success Then
		Return result
	End If
End If
End With
Next

Return New MethodResult(MethodResultStatus.Success)

End Select

End Function

Public Overrides ReadOnly Property HasChanges() As Boolean
Get
Return MyBase.HasChanges
End Get

End Property

''' <summary>
''' Overridden Save method so we can manage the before save, save and post save functions and do most of the work in a transaction scope
''' </summary>
''' <param name="myDb"></param>
''' <param name="bIsInsert"></param>
''' <returns></returns>
''' <remarks></remarks>
Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
    Dim sqlCommand As DbCommand

    If mbIsNew Then
        sqlCommand = CreateInsertDbCommand(myDb)
    Else
        sqlCommand = CreateUpdateDbCommand(myDb)
    End If
SaveRecordDbCommandCreateAddParameters(myDb, sqlCommand, bIsInsert)

    Return sqlCommand

End Function

''' <summary>
''' Create your insert DbCommand here
''' </summary>
''' <returns></returns>
''' <remarks>
''' No Parameters Added Here
''' </remarks>
Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
    Dim sql As New System.Text.StringBuilder
sql.Append("INSERT INTO [dbo].[ServiceInvoiceServiceTypeGrade](")
sql.Append(FieldNames.ServiceInvoiceServiceTypeId)
sql.Append(", ")
sql.Append(FieldNames.GradeId)
sql.Append(", ")
sql.Append(FieldNames.DeletedDate)
sql.Append(") VALUES(")
sql.Append(" @" & FieldNames.ServiceInvoiceServiceTypeId)
sql.Append(", @" & FieldNames.GradeId)
sql.Append(", @" & FieldNames.DeletedDate)
' SCOPE_IDENTITY returns the identity this INSERT generated in this batch. The same batch
' also reads back the new row's timestamp.
sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceServiceTypeGrade] WHERE ServiceInvoiceServiceTypeGradeId= SCOPE_IDENTITY()")

Return myDb.GetSqlStringCommand(sql.ToString)

End Function

''' <summary>
''' Create your update DbCommand here 
''' </summary>
''' <returns></returns>
''' <remarks>
''' No Parameters Added Here
''' </remarks>
Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand

Dim sql As New System.Text.StringBuilder

sql.Append("UPDATE [dbo].[ServiceInvoiceServiceTypeGrade] SET ")
sql.Append(SaveRecordUpdateSQLGet)
' The timestamp in the WHERE clause is the optimistic lock. If another user saved the row
' since it was loaded, the stamps differ, no row is updated and SaveRecord sees zero
' affected rows.
sql.Append(" WHERE ServiceInvoiceServiceTypeGradeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
' The trailing SELECT reads the new ConcurTimeStamp back into the InputOutput parameter,
' so the next save compares against the stamp this save produced.
sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ServiceInvoiceServiceTypeGrade] WHERE ServiceInvoiceServiceTypeGradeId=@WhereId")

Dim sqlCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)

' The row is located by OldId, the key it was loaded or last saved with, not by the
' current ID value.
myDb.AddInParameter(sqlCommand, "WhereId", DbType.Int32, OldId)

Return sqlCommand
End Function

''' <summary>
''' Create your Records parameters here. This allows us to save recs without having reference to the Insert or update SQL string with the parameters
'''''' <para>You Must use <code>PrimaryKeyFieldName</code> rather than chaning this code on each object as it will always provide the correct PrimaryKeyFieldName</para>
''' </summary>
''' <returns></returns>
''' <remarks>
''' No Parameters Added Here
''' </remarks>
Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

myDb.AddInParameter(myDbCommand, FieldNames.ServiceInvoiceServiceTypeId, DbType.Int32, Me.ServiceInvoiceServiceTypeId)
myDb.AddInParameter(myDbCommand, FieldNames.GradeId, DbType.Int32, Me.GradeId)
myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

' Most updatable Objects use Concurren9cy Access (Optimistic Locking)
' replace 'SCOPE_IDENTITY()' with other function here if your reutrning another key.
Dim ConcurTimeParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
' An insert has no stamp yet, so the parameter is output only. An update sends the loaded
' stamp in for the WHERE clause and gets the new one back.
If bIsInsert Then
ConcurTimeParam.Direction = ParameterDirection.Output
Else
ConcurTimeParam.Direction = ParameterDirection.InputOutput
ConcurTimeParam.Value = Me.ConcurTimeStamp
End If

' The batch writes the saved row's key here on both insert and update.
myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

End Sub

''' <summary>
''' Performs standard validation up to a specified criteria
''' </summary>
''' <returns>Returns a list of IValidateRecordResult object</returns>
''' <remarks>Errors collection is it shared by the calling classes methods to ensure only valid data is sent to the database for insert/updates</remarks>
Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

Dim errors As List(Of IValidateRecordResult) = New List(Of IValidateRecordResult)

If Me.ServiceInvoiceServiceTypeId <= 0 Then
errors.Add(New ValidateRecordResult(ServiceInvoiceServiceTypeGrade.DISPLAY_FIELDNAME, "Service Invoice Service Type must be specified."))
End If

If Me.GradeId <= 0 Then
errors.Add(New ValidateRecordResult(FieldNames.GradeId, "Grade must be specified."))
End If



Return errors

End Function

''' <summary>
''' Where validation of rules that require database lookups for their validation Occur
''' </summary>
''' <param name="errors">A list of errors generated in ValidateRecord and returns additional errors generated in this method</param>
''' <remarks></remarks>
Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

' add any database validation errors to the errors here
' NOTE THIS MAYBE OVERRIDDEN IN SOME CIRCUMSTANCES.

' check timestamp current
If Not IsTimeStampCurrent() Then
errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
End If

End Sub

''' <summary>
''' Use to test if underlying record has the same time stamp as record we have loaded into this object
''' </summary>
''' <returns></returns>
''' <remarks></remarks>
Public Overrides Function IsTimeStampCurrent() As Boolean

If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

Dim filterArgs As New FilterArguments

With filterArgs
.ClearFilterParameters()
' The check uses OldId, the key the record was loaded with, together with the stamp
' held in memory.
.Id("=") = OldId
.ConcurTimeStamp("=") = ConcurTimeStamp
End With

Return IsTimeStampCurrent(filterArgs)

End Function

#Region "Delete Records"
''' <summary>
''' Delete a specific record
''' </summary>
''' <param name="value">ID of record to be deleted</param>
''' <param name="broadCastEvents">optional value to stop or start any broadcast events that maybe triggered or caused by this action</param>
''' <param name="ignoreWarnings">optional value to ignore any warnings that maybe raised and trigger the deletion of the records even if warnings exist</param>
''' <returns>Returns an IMethodResult object</returns>
''' <remarks></remarks>
Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

' Only a boxed Integer 0 equals 0 here. A zero of another numeric type, or the string "0",
' is not caught by this check.
If value.Equals(0) Then
Return New MethodResult(MethodResultStatus.NoKeyFound, "Unable to delete " & ClassNameAsWords & " record where ServiceInvoiceServiceTypeGradeId has not been specified.")
End If

    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.WCF
            Dim dal As New MethodResult
            ' Remote deletes pass EnforceDelete to the provider and never reach the local
            ' soft-delete check below.
            If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, dal.ErrorMessage) Then
                If broadCastEvents Then
                    Broadcast(zalbeRexAction.RecordDeleted, value)
                End If
                dal.Result = MethodResultStatus.Success
            Else
                dal.Result = MethodResultStatus.BusinessValidationError
            End If
            Return dal

        Case Else
        End Select

Try
' Local Variables
Dim dalMr As IMethodResult
Dim filterArgs As FilterArguments

dalMr = OpenRecord(value)

' 0) If soft deleting or ignore deleted is true then skip this check
If dalMr.Result = MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
Return New MethodResult(MethodResultStatus.Success)
End If


' 1) Check that record exists
If dalMr.Result <> MethodResultStatus.Success Then
Return dalMr
End If

' 2) Is it Ok to delete this record
dalMr = DeleteRecordOK(value, True)
If dalMr.Result <> MethodResultStatus.Success Then
Return dalMr
End If

' 3) Delete Child Records
dalMr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
If dalMr.Result <> MethodResultStatus.Success Then
Return dalMr
End If

' 4) Delete this record
' 4.5) Create the delete filter arguments to be used (can be overridden in main delete interface level
filterArgs = New FilterArguments
With filterArgs
.ClearFilterParameters()
	.Id("=") = value

End With

' I prefer to use the filter arguments to create the command as it allows for more flexibility. 
' you can call the create for insert and update without worrying about the parameters
Using sqlCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand)
End Using

' Set only after the DELETE ran without throwing.
RecordIsDeleted = True

' 5) Log deletion in audit table
DeleteRecordAudit()

' 6) Ensure we have broadcast this modification
If broadCastEvents Then
Broadcast(zalbeRexAction.RecordDeleted, value)
End If

' 7) Reset Control variables
Return New MethodResult(MethodResultStatus.Success)

Catch sqlEx As SqlClient.SqlException
' SQL errors with this code get a message built for foreign-key conflicts; any other
' failure is wrapped with the class name.
If sqlEx.Number = 547 Then
Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(sqlEx.Message), sqlEx)
Else
Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & sqlEx.Message, sqlEx)
End If

Catch ex As Exception
Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)

End Try

End Function

''' <summary>
''' Validate that we can delete this record
''' </summary>
''' <param name="value">The ID of the record to delete</param>
''' <param name="ignoreWarnings">Ignore any warnings if true</param>
''' <returns>Returns a IMethodResult object</returns>
''' <remarks></remarks>
Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

Dim result As New MethodResult(MethodResultStatus.NoKeyFound)

    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.WCF
            ' Remote clients get the verdict from the data provider, and any refusal is
            ' reported as NoKeyFound.
            If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                result.Result = MethodResultStatus.Success
            Else
                result.Result = MethodResultStatus.NoKeyFound
            End If
            Return result

        Case Else
        End Select

        Dim className As String = ClassNameAsWords

    If Len(result.ErrorMessage) > 0 Then
        Return result
    End If

    ' Errors always stop the delete; warnings stop it only when ignoreWarnings is False.
    If ignoreWarnings Then
Return New MethodResult(MethodResultStatus.Success)
    End If

    If Len(result.WarningMessage) > 0 Then
        Return result
    End If

result.Result = MethodResultStatus.Success

    Return result

End Function
Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
' The working instance is built from the system arguments only, without this object's
' transaction.
Return DeleteRecordsByIds(New ServiceInvoiceServiceTypeGrade(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
End Function

Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New FilterArguments
    ' Fresh arguments keep the default DeletedDate parameter. Events are not broadcast and
    ' warnings are not ignored.
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
End Function

Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

Try
Return New MethodResult(MethodResultStatus.Success)

Catch ex As Exception
Return New MethodResult("Error deleting child records for Service Invoice Service Type Grade", ex)
End Try

End Function
''' <summary>
''' Populates the local filter arguments with predefined values according to some rules
''' </summary>
''' <returns></returns>
''' <remarks></remarks>
Private Function GetDeleteFilterArguments() As FilterArguments

Dim filterArgs As New FilterArguments

' Without EnforceDelete, the default DeletedDate parameter from the constructor stays in
' the filter.
If EnforceDelete Then filterArgs.ClearFilterParameters()

Return filterArgs

End Function
Public Function DeleteRecordsByServiceInvoiceServiceTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
filterArgs.ServiceInvoiceServiceTypeId("=") = value

Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

End Function
Public Function DeleteRecordsByGradeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
filterArgs.GradeId("=") = value

Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

End Function
#End Region

#Region "ReActivate Deleted Record"
Public Overrides Sub ReActivateRecord(value As Object)

If "DeletedDate".Length = 0 Then Exit Sub	' make sure the value has been defined

' A separate instance does the work, so this object's loaded row and state are not changed
' by the reactivation.
Dim workingObject As New ServiceInvoiceServiceTypeGrade(mSysArgs, mDbTransaction)
Dim mr As IMethodResult = workingObject.OpenRecord(value)

If mr.Result <> MethodResultStatus.Success Then
' Failures are raised as exceptions here, unlike most methods in this class, which
' return an IMethodResult.
Throw New ApplicationException(mr.ErrorMessage)
End If

' Read this before the deleted date is reset below. The cutoff handed to child
' reactivation is one minute earlier than the stored date; for example, a record deleted
' at 14:05:30 passes 14:04:30.
Dim originalDeletedDate As Date = workingObject.DeletedDate.AddMinutes(-1)

' Reset the Deleted Date Value back to its undeleted value
workingObject.DeletedDate = Constants.EmptyDateValue

' Save the record back to the database
mr = workingObject.SaveRecord
If mr.Result <> MethodResultStatus.Success Then
Throw New ApplicationException(mr.ErrorMessage)
End If

' Runs only after the parent save succeeded. A failed open or save throws before any
' children are touched.
ReActivateChildRecords(value, originalDeletedDate)

End Sub

Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

' Activate each child object that is not specifically marked as NoChildLoadOnSoftDelete = True
' and has a DeleteDate that is the same as the originalDeleteDate (i.e. we do not want to reactivate 
' a child object that has been deleted earlier)

End Sub

#End Region

#Region "ServiceInvoiceServiceTypeGrade Select Methods Private"
Public Function ServiceInvoiceServiceTypeGrades() As IQueryable(Of  ServiceInvoiceServiceTypeGrade)
   Return ServiceInvoiceServiceTypeGrades(New FilterArguments)
End Function

Private Function ServiceInvoiceServiceTypeGrades(filterArgs As IFilterArguments) As IQueryable(Of  ServiceInvoiceServiceTypeGrade)

    Dim objectsList As New List(Of ServiceInvoiceServiceTypeGrade)
    Dim SQL As New System.Text.StringBuilder
    Dim where As String = String.Empty
    Dim datTable As DataTable
    Dim dataRow As DataRow
    Dim tableObject As ServiceInvoiceServiceTypeGrade

    SQL.Append("SELECT  ServiceInvoiceServiceTypeGradeId, ServiceInvoiceServiceTypeId, GradeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ServiceInvoiceServiceTypeGrade]")

    Using sqlCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL.ToString, where)

        datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)

    End Using

    For Each dataRow In datTable.Rows
        tableObject = New ServiceInvoiceServiceTypeGrade(mSysArgs, mDbTransaction)
        tableObject.OpenRecordByDataRow(dataRow)
        objectsList.Add(tableObject)
    Next

    ' The list is already fully loaded, so LINQ operators on the result run in memory and are
    ' not translated to SQL.
    Return objectsList.ToArray.AsQueryable

End Function

#End Region

#Region "Fetch (List) methods"
''' <summary>
''' Similar to SelectRecords - however this method returns data as a datatable. This should be the only access to the database
''' outside of the methods where the database is accessed in this object as it is needed for the DataGridView Control.
''' For the clearest code we should call this method from within the SelectRecords method rather than having the SQL in 2 locations.
''' </summary>
''' <returns>Returns a data table</returns>
Public Overrides Function ListAsDataTable() As DataTable
Return ListAsDataTable(New FilterArguments)
End Function

''' <summary>
''' If you have define a view that joins tables/views then your fetch logic should return a either a dataset for dropdown and typeahead
''' controls should use the view to fetch back data. If you have only filterArgs in the fetch then you should use the getfetchsql from
''' inside your listAsDataTable function and create the command rather than using the sqlselect used below.
''' </summary>
''' <param name="filterArgs">The filter parameters to apply while fetching the data</param>
''' <returns>Returns a datatable</returns>
''' <remarks></remarks>
	Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.WCF
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

        Case Else
        End Select

    Dim sqlSelect As String
    Dim sqlOrderBy As String
    Dim sqlGroupBy As String


    ' Only the empty argument is supported; any other value throws rather than falling back to
    ' the default query.
    Select Case filterArgs.OptionalStringArgument
        Case ""

            sqlSelect = LIST_SQL

            sqlOrderBy = LIST_SQL_ORDER_BY

            sqlGroupBy = String.Empty

        Case Else

            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

    End Select

    Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)

    Using sqlCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
        Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
    End Using

End Function

''' <summary>
''' Returns a DataTable with the minimim number of fields - suitable for the building of ComboBoxList.
''' </summary>
''' <returns></returns>
''' <remarks></remarks>
Public Overrides Function FetchListForComboControl() As DataTable
Return FetchListForComboControl(New FilterArguments)
End Function

Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

Dim sqlFrom As String
Dim sqlOrderBy As String
Dim sqlSelect As String
    Dim sqlWhere As String

    Dim sqlGroupBy As String = ""

    Select Case filterArgs.OptionalStringArgument
        Case ""

            ' The LEFT OUTER JOIN keeps links with no matching service type row, showing a
            ' null description. FetchList uses INNER JOINs and drops such links.
            sqlSelect = "SELECT  [dbo].[ServiceInvoiceServiceTypeGrade].ServiceInvoiceServiceTypeGradeId As [ID], [dbo].[ServiceInvoiceServiceType].ServiceInvoiceServiceTypeDescription AS [Service Invoice Service Type] FROM [dbo].[ServiceInvoiceServiceTypeGrade]  LEFT OUTER JOIN [dbo].[ServiceInvoiceServiceType] ON [dbo].[ServiceInvoiceServiceTypeGrade].ServiceInvoiceServiceTypeId = [dbo].[ServiceInvoiceServiceType].ServiceInvoiceServiceTypeId"

            sqlFrom = ""

            sqlOrderBy = " ORDER BY dbo.ServiceInvoiceServiceType.ServiceInvoiceServiceTypeDescription ASC"

        Case Else

            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

    End Select

    sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
Return FetchListForComboControl(filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)

End Function
Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
Dim PassKeyFields() As String = New String() {}
PassKeyFields = GetMappedFieldNames(PassKeyFields)

Return Data.IsRecordUniqueInDataTable(datTable, row, PassKeyFields)
End Function

Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
    ' An empty order leaves sorting to the FetchList overload.
    Dim orderBySql As String = String.Empty
    Return FetchList(filterArgs, orderBySql)
End Function

Public Overrides Function FetchList(filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

    ' Populate the ServiceInvoiceServiceTypeGrade objects by ServiceInvoiceServiceTypeGradeId
If filterArgs Is Nothing then
filterArgs = New FilterArguments 
End If


Dim sqlSelect As String
Dim sqlFrom As String
Dim sqlGroupBy As String
    Dim sqlWhere As String

    Select Case filterArgs.OptionalStringArgument
        Case ""

            ' The INNER JOINs return only links whose service type and grade rows both exist.
            sqlSelect = "SELECT [dbo].[ServiceInvoiceServiceTypeGrade].ServiceInvoiceServiceTypeGradeId AS [ID], [dbo].[ServiceInvoiceServiceType].ServiceInvoiceServiceTypeId, [dbo].[ServiceInvoiceServiceType].ServiceInvoiceServiceTypeDescription AS [Service Invoice Service Type], [dbo].[Grade].GradeId, [dbo].[Grade].GradeDescription AS [Grade], [dbo].[ServiceInvoiceServiceTypeGrade].DeletedDate AS [Deleted Date], [dbo].[ServiceInvoiceServiceTypeGrade].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ServiceInvoiceServiceTypeGrade]  INNER JOIN dbo.[ServiceInvoiceServiceType] ON [dbo].[ServiceInvoiceServiceTypeGrade].[ServiceInvoiceServiceTypeId] = dbo.[ServiceInvoiceServiceType].[ServiceInvoiceServiceTypeId] INNER JOIN dbo.[Grade] ON [dbo].[ServiceInvoiceServiceTypeGrade].[GradeId] = dbo.[Grade].[GradeId]"

            sqlFrom = ""

            sqlGroupBy = ""

        Case Else

            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

    End Select

    sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlGroupBy)

End Function

''' <summary>
''' We have to override this method at the moment due to limitation in its use in a more flexible manner in the base class
''' 
''' </summary>
''' <param name="fetchName"></param>
''' <param name="filterArgs"></param>
''' <returns></returns>
''' <remarks></remarks>
Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.WCF
            Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        Case Else
        End Select
    ' No fetch names are defined locally, so every name throws here.
    Select Case fetchName

        Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

    End Select

End Function

''' <summary>
''' Can be used to implement xml, json and other methods outside of the scope of this framework object
''' </summary>
''' <param name="methodName"></param>
''' <param name="szData"></param>
''' <returns>A true result if all is ok or return a false result.</returns>
''' <remarks>
''' Errmsg can be complied and returned to the calling function or logged to a file
''' </remarks>
Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.WCF
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

        Case Else
        End Select
        ' No method names are defined locally; every call fails with errmsg set.
        Select Case methodName

            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False

        End Select
End Function

''' <summary>
''' Used to additional methods to extract specific datasets from this object. 
''' </summary>
''' <param name="fetchName"></param>
''' <param name="dsData"></param>
''' <returns>If you wish to display this data on the client side </returns>
''' <remarks>Standard broad cast methods should be used to reduce passing of full object model where possible</remarks>
Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.WCF
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        Case Else
        End Select

        Select Case fetchName

            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

End Function
#End Region

#Region "ServiceInvoiceServiceTypeGrade Select Methods Public"
Public Function ListAsServiceInvoiceServiceTypeGrades() As List(Of  ServiceInvoiceServiceTypeGrade)
   ' Passes Nothing rather than a new FilterArguments, so no default DeletedDate parameter is
   ' built here, unlike ServiceInvoiceServiceTypeGrades().
   Return ListAsServiceInvoiceServiceTypeGrades(Nothing)
End Function

Private Function ListAsServiceInvoiceServiceTypeGrades(filterArgs As IFilterArguments) As List(Of  ServiceInvoiceServiceTypeGrade)

    Dim objectsList As New List(Of ServiceInvoiceServiceTypeGrade)
    Dim SQL As New System.Text.StringBuilder
    Dim where As String = String.Empty
    Dim datTable As DataTable
    Dim dataRow As DataRow
    Dim tableObject As ServiceInvoiceServiceTypeGrade

    SQL.Append("SELECT  ServiceInvoiceServiceTypeGradeId, ServiceInvoiceServiceTypeId, GradeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ServiceInvoiceServiceTypeGrade]")

    Using sqlCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL.ToString, where)

        datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)

    End Using

    For Each dataRow In datTable.Rows
        tableObject = New ServiceInvoiceServiceTypeGrade(mSysArgs, mDbTransaction)
        tableObject.OpenRecordByDataRow(dataRow)
        objectsList.Add(tableObject)
    Next

    Return objectsList

End Function

#End Region

#Region "List Selected methods/functions"

#Region "List Selected By ServiceInvoiceServiceTypeId Field Methods"
Public Function ServiceInvoiceServiceTypeGradesByServiceInvoiceServiceTypeId(value As Integer, deletedDate As Date) As IQueryable(Of  ServiceInvoiceServiceTypeGrade)

    Dim filterArgs As New FilterArguments
    ' Keeps rows whose DeletedDate is on or after the given date. For example, passing 1 March
    ' keeps rows deleted on 1 March or later and drops rows deleted in February.
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ServiceInvoiceServiceTypeId("=") = value

    Return ServiceInvoiceServiceTypeGrades(filterArgs)

End Function
''' <summary>
''' Populate data based on the on key ServiceInvoiceServiceTypeGrade object in a DataTable object.
''' </summary>
''' <returns>Returns a DataTable object</returns>
''' <remarks></remarks>
	Public Function ListAsDataTableByServiceInvoiceServiceTypeId(value As Integer, deletedDate As Date) As DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ServiceInvoiceServiceTypeId("=") = value

    Return ListAsDataTable(filterArgs)

End Function
Public Function ListAsServiceInvoiceServiceTypeGradesByServiceInvoiceServiceTypeId(value As Integer, deletedDate As Date) As List(Of  ServiceInvoiceServiceTypeGrade)

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ServiceInvoiceServiceTypeId("=") = value

    Return ListAsServiceInvoiceServiceTypeGrades(filterArgs)

End Function
Public Function FetchListForComboControlByServiceInvoiceServiceTypeId(value as Integer, deletedDate As Date) As DataTable

Dim filterArgs As New FilterArguments
filterArgs.DeletedDate(">=") = deletedDate
filterArgs.ServiceInvoiceServiceTypeId("=") = value

Return FetchListForComboControl(filterArgs)

End Function
#End Region
#Region "List Selected By GradeId Field Methods"
Public Function ServiceInvoiceServiceTypeGradesByGradeId(value As Integer, deletedDate As Date) As IQueryable(Of  ServiceInvoiceServiceTypeGrade)

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.GradeId("=") = value

    Return ServiceInvoiceServiceTypeGrades(filterArgs)

End Function
''' <summary>
''' Populate data based on the on key ServiceInvoiceServiceTypeGrade object in a DataTable object.
''' </summary>
''' <returns>Returns a DataTable object</returns>
''' <remarks></remarks>
	Public Function ListAsDataTableByGradeId(value As Integer, deletedDate As Date) As DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.GradeId("=") = value

    Return ListAsDataTable(filterArgs)

End Function
Public Function ListAsServiceInvoiceServiceTypeGradesByGradeId(value As Integer, deletedDate As Date) As List(Of  ServiceInvoiceServiceTypeGrade)

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.GradeId("=") = value

    Return ListAsServiceInvoiceServiceTypeGrades(filterArgs)

End Function
Public Function FetchListForComboControlByGradeId(value as Integer, deletedDate As Date) As DataTable

Dim filterArgs As New FilterArguments
filterArgs.DeletedDate(">=") = deletedDate
filterArgs.GradeId("=") = value

Return FetchListForComboControl(filterArgs)

End Function
#End Region
#Region "List Selected By DeletedDate Field Methods"
Public Function ServiceInvoiceServiceTypeGradesByDeletedDate(value As Date) As IQueryable(Of  ServiceInvoiceServiceTypeGrade)

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return ServiceInvoiceServiceTypeGrades(filterArgs)

End Function
''' <summary>
''' Populate data based on the on key ServiceInvoiceServiceTypeGrade object in a DataTable object.
''' </summary>
''' <returns>Returns a DataTable object</returns>
''' <remarks></remarks>
	Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return ListAsDataTable(filterArgs)

End Function
Public Function ListAsServiceInvoiceServiceTypeGradesByDeletedDate(value As Date) As List(Of  ServiceInvoiceServiceTypeGrade)

    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value

    Return ListAsServiceInvoiceServiceTypeGrades(filterArgs)

End Function
Public Function FetchListForComboControlByDeletedDate(value as Date) As DataTable

Dim filterArgs As New FilterArguments
filterArgs.DeletedDate(">=") = value

Return FetchListForComboControl(filterArgs)

End Function
#End Region

#End Region

#Region "RecordCount Methods"

Public Function RecordCountByServiceInvoiceServiceTypeId(value As Integer, deletedDate As Date) As Integer

    Dim filterArgs As New FilterArguments

filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.ServiceInvoiceServiceTypeId("=") = value

    Return RecordCount(filterArgs)

End Function
Public Function RecordCountByGradeId(value As Integer, deletedDate As Date) As Integer

    Dim filterArgs As New FilterArguments

filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.GradeId("=") = value

    Return RecordCount(filterArgs)

End Function
Public Function RecordCountByDeletedDate(value As Date) As Integer

    Dim filterArgs As New FilterArguments

    filterArgs.DeletedDate(">=") = value

    Return RecordCount(filterArgs)

End Function
#End Region

#End Region

#Region "Constructors"
''' <summary>
''' Default constructor
''' </summary>
''' <remarks></remarks>
Public Sub New()
End Sub
''' <summary>
''' New More Than One constructor
''' </summary>
''' <param name="sysArgs">Pass in the System Arguments as sysArments = </param>
''' <remarks>Use named parameter passing when using this method</remarks>
Public Sub New(ByVal sysArgs As ISystemArguments)
MyBase.New(sysArgs)
End Sub

Public Sub New(transaction as DbTransaction)
MyBase.New(transaction)
End Sub

Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)                         ' always call the original First or New Class.
End Sub
#End Region

''' <summary>
''' Method to call to initialise new object variables. Also called when a new class is constructed
''' </summary>
''' <remarks>Overridden to implement the ValueMember possibly being set to a lookup/code field and DIsplayMember to the description or name of the record</remarks>
Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
MyBase.NewCommon(sysArgs, transaction)

Me.ClassNameAsWords = ServiceInvoiceServiceTypeGrade.ClassNameToText

' Marks this class as soft-deleting through its DeletedDate column.
Me.UsesDeletedDate = True
End Sub
''' <summary>
''' This method is used to return the valid column names for this object.
''' For objects with FieldListOveride overridden then the overriding field lists
'''use thius method so than need to be altered when changes are made.
''' </summary>
''' <returns></returns>
''' <remarks></remarks>
Public Overrides  Function GetOpenRecordSelect() As String

   Return FieldNames.OpenRecordSelect

End Function

''' <summary>
''' Get or set all the record data
''' </summary>
''' <value></value>
''' <returns></returns>
''' <remarks></remarks>
Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
        Return Data.DataRowToRecordData(mDataRow)
    End Get

    Set(value As Dictionary(Of Object, Object))
        If mDataRow Is Nothing Then
            ' Assigning into Nothing would fail, so a row is created first.
            NewData()
        End If
        Data.RecordDataToDataRow(value, mDataRow)
        ' OldId follows the loaded key so later updates and timestamp checks target this row.
        OldId = ID
        ' A key of 0 means the data has never been saved, so the next save inserts.
        mbIsNew = (CInt(mDataRow(FieldNames.ServiceInvoiceServiceTypeGradeId)) = 0)
' Keeps the deleted flag in step with the loaded DeletedDate, as the DeletedDate
' setter does.
RecordIsDeleted = (Not DeletedDate = Constants.EmptyDateValue)
    End Set
End Property

#Region "MyDataTable"
''' <summary>
''' Initialise a table for this object
''' </summary>
''' <remarks></remarks>
Protected Overrides Sub mDataTableInit()

Dim column As DataColumn

mDataTable = New DataTable

With mDataTable
column = New DataColumn(FieldNames.ServiceInvoiceServiceTypeGradeId, GetType(Integer))
column.DefaultValue = 0
.Columns.Add(column)

column = New DataColumn(ServiceInvoiceServiceTypeGrade.DISPLAY_FIELDNAME, GetType(Integer))
' -1 marks a link not yet chosen. The ServiceInvoiceServiceType and Grade getters
' treat -1 as a blank record and call AddNew instead of OpenRecord.
column.DefaultValue = -1
.Columns.Add(column)

column = New DataColumn(FieldNames.GradeId, GetType(Integer))
column.DefaultValue = -1
.Columns.Add(column)

column = New DataColumn(FieldNames.DeletedDate, GetType(Date))

    	column.DefaultValue = Constants.EmptyDateValue 


    		.Columns.Add(column)

column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
.Columns.Add(column)

column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))

        	' If SQL can update a TimeStamp Field this default may allow us to avoid returning it after an update
     	column.DefaultValue = Nothing


.Columns.Add(column)

End With


End Sub
#End Region

End Class
