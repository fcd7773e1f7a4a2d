' Maps one row of the SupplyPlan table onto a business object and carries it through opening,
' listing, validating, saving, deleting and reactivating. Field values live in mDataRow, whose
' columns mDataTableInit defines and FieldNames names, and the field properties read and write
' that row directly. For Desktop and Web client types most operations hand the object to
' DalvaVanProvider. For the other client types, SQL is built here and run through the Enterprise
' Library database, and ValidateRecord and ValidateRecordUsingDatabase run before an insert or
' update is attempted. The nested FilterArguments class builds the conditions the queries and
' counts use, and SupplyPlanLine child records are counted, deleted and reactivated alongside
' their plan.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports CoolstoreData = Torvovia.Core.Data

''' <summary>
''' A business object over one DataRow of [dbo].[SupplyPlan]. The rules it keeps are one row per
''' code and version, and at most one active plan per code. Desktop and Web clients persist through
''' DalvaVanProvider, while other client types run SQL directly through the Enterprise Library
''' database.
''' </summary>
<DataContract()> _
Public Class SupplyPlan
    Inherits BaseBusinessClass

    ''' <summary>
    ''' NewCommon copies this text into ClassNameAsWords, so it is the record-type wording that
    ''' starts the child-record warning built in DeleteRecordOK.
    ''' </summary>
    Public Const ClassNameToText As String = "Supply Plan"
    ''' <summary>
    ''' Used by TableName, by the RadPropertyKey attributes and by every SetFilter and SetDateRange
    ''' call in FilterArguments, so a change of table name is made here once.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[SupplyPlan]"
    ''' <summary>
    ''' Holds the same column name as FieldNames.SupplyPlanDescription; the description property,
    ''' its validation error and DisplayMember all refer to the column through this constant.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SupplyPlanDescription"

    ' Used in data import to bypass unique tests by initialising record with existing Id.  To allow updates of existing records when the Planuniqueness is different.
    Public SkipDbUniquesness As Boolean


    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Used only by ListAsDataTable for client types other than Desktop and Web, when
    ''' OptionalStringArgument is empty; the WHERE text built from the filter and LIST_SQL_ORDER_BY
    ''' are handed to CreateCommand along with it.
    ''' </summary>
    Private Const LIST_SQL As String = _
      "SELECT SupplyPlanId, SupplyPlanCode As [Supply Plan Code], SupplyPlanDescription As [Supply Plan Description] " & _
      "FROM [dbo].[SupplyPlan]"
    Private Const LIST_SQL_ORDER_BY As String = _
      " ORDER BY SupplyPlanDescription"

#Region "Custom Filter Arguments"
    ''' <summary>
    ''' Returning this type's FilterArguments means filters built through the base class get the
    ''' default deleted-date parameter its constructor adds.
    ''' </summary>
    Public Overloads Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New SupplyPlan.FilterArguments
    End Function
#End Region

#Region "Property Attribute Based"

    ''' <summary>
    ''' Turns a property into its column name for filter expressions, so a filter on ID resolves to
    ''' SupplyPlanId. Any other member, such as UniqueDescription or SupplyPlanLines, throws
    ''' NotSupportedException, so a new field property needs a case here before it can be used in a
    ''' filter.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : Return SupplyPlan.FieldNames.SupplyPlanId
            Case "SupplyPlanCode" : Return SupplyPlan.FieldNames.SupplyPlanCode
            Case "SupplyPlanDescription" : Return SupplyPlan.FieldNames.SupplyPlanDescription
            Case "Version" : Return SupplyPlan.FieldNames.Version
            Case "Active" : Return SupplyPlan.FieldNames.Active
            Case "StartDate" : Return SupplyPlan.FieldNames.StartDate
            Case "EndDate" : Return SupplyPlan.FieldNames.EndDate
            Case "DeletedDate" : Return SupplyPlan.FieldNames.DeletedDate
            Case "CreatedDateTime" : Return SupplyPlan.FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return SupplyPlan.FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region


    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#Region "Properties"

    ''' <summary>
    ''' Returning UniqueDescription means the plan shows as its code and version wherever it is
    ''' turned into text.
    ''' </summary>
    Public Overrides Overloads Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Joins code and version with a comma. With code "SP01" and version 3 the builder is still
    ''' empty at the first check, so no separator leads; after the code it is not, so the result is
    ''' "SP01, 3". With an empty code the second check also finds the builder empty and the result
    ''' is just "3".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim ColSep As String
            Dim strDescription As New System.Text.StringBuilder

            ColSep = ", "
            If strDescription.Length > 0 Then
                strDescription.Append(ColSep)
            End If
            strDescription.Append(Me.SupplyPlanCode)

            If strDescription.Length > 0 Then
                strDescription.Append(ColSep)
            End If
            strDescription.Append(Me.Version.ToString)

            Return strDescription.ToString
        End Get
    End Property

    ''' <summary>
    ''' Lookups by text go through the code column, while ValueMember binds to the id and
    ''' DisplayMember shows the description.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return SupplyPlan.FieldNames.SupplyPlanCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return SupplyPlan.FieldNames.SupplyPlanId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return SupplyPlan.FieldNames.SupplyPlanId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return SupplyPlan.DISPLAY_FIELDNAME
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
    ''' A DBNull id reads as 0, the same as the column default on a fresh row, which is the value
    ''' OpenRecord, DeleteRecord and RecordData treat as "no record". Setting Nothing or DBNull
    ''' stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item(SupplyPlan.FieldNames.SupplyPlanId)) Then
                Return 0
            Else
                Return mDataRow.Item(SupplyPlan.FieldNames.SupplyPlanId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item(SupplyPlan.FieldNames.SupplyPlanId) = DBNull.Value
            Else
                mDataRow.Item(SupplyPlan.FieldNames.SupplyPlanId) = Value
            End If
        End Set
    End Property
''' <summary>
''' The setter trims, so " AB12 " is stored as "AB12", and Trim of Nothing gives an empty string,
''' which ValidateRecord then rejects. CStr would throw on a DBNull value; the empty-string column
''' default keeps a new row readable. ValidateRecord tests only for emptiness, so the ten-character
''' limit is carried by the attribute alone.
''' </summary>
<RadPropertyKey(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.SupplyPlanCode)> _
    <StringLength(10)> _
<Required(ErrorMessage:="Code is required")> _
<DisplayName("Code")> _
Public Property SupplyPlanCode() As String
        Get
            Return CStr(mDataRow.Item(SupplyPlan.FieldNames.SupplyPlanCode))
        End Get
        Set(ByVal value As String)
            mDataRow.Item(SupplyPlan.FieldNames.SupplyPlanCode) = Trim(value)
        End Set
    End Property
''' <summary>
''' Reads and writes through DISPLAY_FIELDNAME and trims on set like the code. As with the code,
''' ValidateRecord tests only for emptiness, and the fifty-character limit is carried by the
''' attribute alone.
''' </summary>
<RadPropertyKey(SupplyPlan.TABLE_NAME, SupplyPlan.DISPLAY_FIELDNAME)> _
<StringLength(50)> _
<Required(ErrorMessage:="Description is required")> _
<DisplayName("Description")> _
Public Property SupplyPlanDescription() As String
        Get
            Return CStr(mDataRow.Item(SupplyPlan.DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            mDataRow.Item(SupplyPlan.DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property
''' <summary>
''' Together with the code this forms the pair ValidateRecordUsingDatabase keeps unique. The column
''' default is 0, so a new record reads 0 until a version is set, for example from GetNewVersion.
''' </summary>
<RadPropertyKey(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.Version)> _
<Required(ErrorMessage:="Version is required")> _
<DisplayName("Version")> _
Public Property Version() As Integer
        Get
            Return CInt(mDataRow.Item(SupplyPlan.FieldNames.Version))
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(SupplyPlan.FieldNames.Version) = value
        End Set
    End Property

''' <summary>
''' Defaults to True both in the attribute and in the column. While True, saving through the SQL
''' path runs the one-active-plan-per-code count in ValidateRecordUsingDatabase; DeactivateCode is
''' the method that clears it on other plans.
''' </summary>
<RadPropertyKey(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.Active)> _
   <DefaultValue(True)> <DisplayName("Active")> <UIHint("CheckBox")> <RadListFilterAttribute(True)> Public Property Active() As Boolean
        Get
            Return CBool(mDataRow.Item(SupplyPlan.FieldNames.Active))
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item(SupplyPlan.FieldNames.Active) = value
        End Set
    End Property

''' <summary>
''' The column default is DateTime.Today taken when mDataTableInit builds the table. ValidateRecord
''' rejects EmptyDateValue here and any start later than EndDate.
''' </summary>
<RadPropertyKey(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.StartDate)> _
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
<RadListFilterAttribute()> _
  <Required(ErrorMessage:="Start Date is required")> <DisplayName("Start Date")> Public Property StartDate() As DateTime
        Get
            Return CDate(mDataRow.Item(SupplyPlan.FieldNames.StartDate))
        End Get
        Set(value As DateTime)
            mDataRow.Item(SupplyPlan.FieldNames.StartDate) = value

        End Set
    End Property

''' <summary>
''' ValidateRecord only rejects an EndDate strictly earlier than StartDate, so a plan that starts
''' and ends on the same day passes.
''' </summary>
<RadPropertyKey(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.EndDate)> _
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
<RadListFilterAttribute()> _
      <Required(ErrorMessage:="End Date is required")> <DisplayName("End Date")> Public Property EndDate() As DateTime
        Get
            Return CDate(mDataRow.Item(SupplyPlan.FieldNames.EndDate))
        End Get
        Set(value As DateTime)
            mDataRow.Item(SupplyPlan.FieldNames.EndDate) = value

        End Set
    End Property

<RadPropertyKey(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.DeletedDate)> _
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  <DisplayName("Deleted Date")> Public Property DeletedDate() As DateTime
        Get
            Return CDate(mDataRow.Item(SupplyPlan.FieldNames.DeletedDate))
        End Get
        Set(value As DateTime)
            ' Handles database NULL values saved as the minimum datetime
            If value = DateTime.MinValue Then value = EmptyDateValue
            ' RecordIsDeleted follows the stored value: storing EmptyDateValue is how
            ' ReActivateRecord undeletes a plan, and any other date marks it deleted.
            RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow.Item(SupplyPlan.FieldNames.DeletedDate) = value
        End Set
    End Property
''' <summary>
''' Read-only here; only AddNew and RecordData write the column. It has no column default, so a row
''' without a value reads DateTime.MinValue, and the INSERT column list does not include it.
''' </summary>
<RadPropertyKey(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.CreatedDateTime)> _
<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
 <DisplayName("Created Date Time")> _
Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow.Item(SupplyPlan.FieldNames.CreatedDateTime)) Then
                Return DateTime.MinValue
            Else
                Return CDate(mDataRow.Item(SupplyPlan.FieldNames.CreatedDateTime))
            End If
        End Get
    End Property
''' <summary>
''' Sent as the input of the update's WHERE test and replaced after each SQL-path save by the value
''' the database returns; a DBNull column reads as Nothing.
''' </summary>
<RadPropertyKey(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.ConcurTimeStamp)> <UIHint("HiddenInput")> <DisplayName("Concur Time Stamp")> Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item(SupplyPlan.FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item(SupplyPlan.FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow.Item(SupplyPlan.FieldNames.ConcurTimeStamp) = value
        End Set
    End Property
    ''' <summary>
    ''' Every read builds a new SupplyPlanLine and queries again. The current time is passed as
    ''' the deleted-date cutoff, so only lines not yet deleted are returned.
    ''' </summary>
    Public ReadOnly Property SupplyPlanLines As List(Of BusinessObjects.SupplyPlanLine)
        Get
            ' The SupplyPlanLine shares this object's system arguments and transaction, so the
            ' query runs inside the same transaction as any pending save.
            Dim oSupplyPlanLine As New SupplyPlanLine(Me.mSysArgs, Me.mDbTransaction)
            Return oSupplyPlanLine.ListAsSupplyPlanLinesBySupplyPlanId(Me.ID, DateTime.Now())
        End Get
    End Property
#End Region


    ''' <summary>
    ''' Replaces the row with one from CreateDataRow, dropping all previous values, and marks the
    ''' object new with OldId 0 so the next SaveRecord inserts. CreatedDateTime takes the local
    ''' clock, and DeletedDate starts at EmptyDateValue so the record begins undeleted.
    ''' </summary>
    Public Overrides Sub AddNew()
        MyBase.mbIsNew = True
        Me.OldId = 0
        MyBase.RecordIsDeleted = False
        Me.mDataRow = Me.CreateDataRow()
        Me.mDataRow.Item(SupplyPlan.FieldNames.CreatedDateTime) = Date.Now
        Me.mDataRow.Item(SupplyPlan.FieldNames.DeletedDate) = EmptyDateValue

    End Sub


    ''' <summary>
    ''' Keeps every field value but zeroes the id and marks the object new, so the next save inserts
    ''' a copy. Saving a clone of code "SP01" version 2 without changing the version fails with
    ''' "Record with this code and version already exists.", and an active clone also fails the
    ''' one-active-plan rule.
    ''' </summary>
    Public Overrides Sub Clone()
        MyBase.mbIsNew = True
        Me.OldId = 0
        Me.mDataRow.Item(SupplyPlan.FieldNames.SupplyPlanId) = 0
    End Sub

#Region "Opening"

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value returns False without a query; otherwise the filter is cleared and set to an
    ''' Id equality test before the base overload runs it.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A second SupplyPlan with the same arguments and transaction is created only to get a blank
    ''' row with the same column layout, which is passed to the base overload together with the full
    ''' field list.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim deletedRecordDataRow As DataRow
        Dim deletedRecordBusinessObject As New SupplyPlan(Me.mSysArgs, Me.mDbTransaction)
        deletedRecordDataRow = deletedRecordBusinessObject.mDataTable.NewRow
        InitDataRow(dataRow, deletedRecordDataRow, SupplyPlan.FieldNames.ToArray)
    End Sub

    Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return SupplyPlan.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt(Nothing) is 0, so both Nothing and 0 return the warning without any query; a DBNull or
    ''' non-numeric value makes CInt throw instead.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Code and version are the pair ValidateRecordUsingDatabase keeps unique, so for example
    ''' ("SP01", 2) is a natural-key lookup for one plan.
    ''' </summary>
    Public Function OpenRecordBySupplyPlanCodeVersion(ByVal SupplyPlanCode As String, ByVal Version As Integer) As IMethodResult
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SupplyPlanCode("=") = SupplyPlanCode
            .Version("=") = Version
        End With
        Return Me.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Builds the same code-and-version filter as OpenRecordBySupplyPlanCodeVersion but only asks
    ''' whether a match exists, leaving the current row untouched.
    ''' </summary>
    Public Function RecordExistsForSupplyPlanCodeVersion(ByVal SupplyPlanCode As String, ByVal Version As Integer) As Boolean
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .SupplyPlanCode("=") = SupplyPlanCode
            .Version("=") = Version
        End With
        Return Me.RecordExists(filterArgs)
    End Function

#End Region ' Opening

#Region "Saving"



    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' saveAction is fixed from mbIsNew on entry, so the audit and broadcast still report AddNew
    ''' even though mbIsNew is cleared later in a successful insert.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim resultOK As New MethodResult
        Dim saveAction As IObjectEvents.zalbeRexAction
        If MyBase.mbIsNew Then
            saveAction = IObjectEvents.zalbeRexAction.AddNew
        Else
            saveAction = IObjectEvents.zalbeRexAction.Update
        End If

        ' Desktop and Web clients hand the whole save to DalvaVanProvider. The validation and SQL
        ' below run only for the other client types.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Dim bResult As New MethodResult
                ' No validation runs in this branch; the broadcast happens only when the provider
                ' reports success and broadCastEvents is set, and a failure returns Abort with the
                ' message the provider put in ErrorMessage.
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, bResult.ErrorMessage) Then
                    If broadCastEvents Then
                        MyBase.Broadcast(saveAction, Me.ID)
                    End If

                    bResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    bResult.Result = IMethodResult.MethodResultStatus.Abort
                End If
                Return bResult

            Case Else

                ' Cleared on every SQL-path save and set True only when the write touches no row,
                ' so callers can tell a stale record from other failures.
                MyBase.ReOpenRequired = False

                Dim errors As List(Of IValidateRecordResult)
                ' Both validations run before the change test, so an unchanged record with a stale
                ' timestamp returns the concurrency error rather than success.
                ' ValidateRecordUsingDatabase appends to the same list, so all errors come back
                ' together.
                errors = Me.ValidateRecord()
                Me.ValidateRecordUsingDatabase(errors)

                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                If Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try

                    Dim myDbCommand As Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, MyBase.mbIsNew)
                    ' A return of zero is reported as NoRecords. For an update the WHERE needs
                    ' both OldId and the timestamp held in the row, so a row changed by someone
                    ' else since it was loaded matches nothing and ends up here.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        MyBase.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.NoRecords)
                    End If

                    If MyBase.mbIsNew Then
                        ' The insert batch sets ReturnId from SCOPE_IDENTITY, which is how the new
                        ' row's id reaches the object.
                        mDataRow.Item(SupplyPlan.FieldNames.SupplyPlanId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    If SupplyPlan.FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' Storing the timestamp the database returns after each write means the
                        ' next update's WHERE compares against the value now in the table.
                        mDataRow.Item(SupplyPlan.FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If
                    Me.SaveRecordAudit(saveAction)
                    Me.mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        MyBase.Broadcast(saveAction, Me.ID)
                    End If
                    ' OldId takes the saved id, which the next update uses as WhereId and
                    ' IsTimeStampCurrent uses as its Id filter.
                    Me.OldId = Me.ID
                    MyBase.mbIsNew = False
                    resultOK.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception becomes an "Error Saving Supply Plan" result and is not
                    ' rethrown; mbIsNew and OldId are left as they were, so a retry takes the same
                    ' insert or update path.
                    resultOK = New MethodResult("Error Saving Supply Plan", ex)
                End Try

                Return resultOK

        End Select

    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject,
  parentObjectTypeName As String,
  parentId As Object,
  checkedValues() As Object,
  unCheckedValues() As Object,
  optionalArgument As Object
  ) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Dim bResult As New MethodResult
                ' Desktop and Web clients hand the whole checked-list change to DalvaVanProvider
                ' and get Success or Abort back with its message.
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, bResult.ErrorMessage) Then
                    bResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    bResult.Result = IMethodResult.MethodResultStatus.Abort
                End If

                Return bResult

            Case Else

                Dim myResult As IMethodResult

                Dim parIntParentId As Integer = CInt(parentId)
                Dim filterArgs As New SupplyPlan.FilterArguments
                With filterArgs
                    Dim i As Integer
                    Dim intCheckedValue As Integer

                    For i = 0 To checkedValues.Length - 1
                        intCheckedValue = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Not Me.RecordExists(filterArgs) Then
                            Me.AddNew()

                            myResult = Me.SaveRecord(False)
                            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult
                        End If
                    Next

                    ' Each unchecked value is matched by Id; when it exists it is deleted with
                    ' EnforceDelete set, broadcasts off and warnings ignored. The first failing
                    ' delete is returned at once, leaving earlier deletes done, and EnforceDelete
                    ' stays set on this object afterwards.
                    For i = 0 To unCheckedValues.Length - 1
                        intCheckedValue = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = intCheckedValue
                        If Me.RecordExists(filterArgs) Then
                            Me.EnforceDelete = True
                            myResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then Return myResult
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property


    ''' <summary>
    ''' Designed to be overriden if we need specialised handling of the saving process or dbcommand.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="bIsInsert"></param>
    ''' <returns></returns>
    ''' <remarks>Generally only called by the SaveRecord method</remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' The command text is chosen by mbIsNew and the parameter directions by bIsInsert;
        ' SaveRecord passes mbIsNew for both, so the two choices agree on that path.
        Dim myDbCommand As System.Data.Common.DbCommand
        If MyBase.mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Creates an Insert DbCommand.
    ''' </summary>
    ''' <param name="myDb">A reference to the database object of type Microsoft.Practices.EnterpriseLibrary.Data.Database.</param>
    ''' <returns></returns>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        ' The identity id, CreatedDateTime and ConcurTimeStamp are not in the column list. The
        ' second statement reads SCOPE_IDENTITY, which only returns identities made in this scope,
        ' into @ReturnId and reads the new row's timestamp into @ConcurTimeStamp.
        Dim mySql As New System.Text.StringBuilder
        mySql.Append("INSERT INTO [dbo].[SupplyPlan](")
        mySql.Append("SupplyPlanCode")
        mySql.Append(", SupplyPlanDescription")
        mySql.Append(", Version")
        mySql.Append(", Active")
        mySql.Append(", StartDate")
        mySql.Append(", EndDate")
        mySql.Append(", DeletedDate")
        mySql.Append(") VALUES(")
        mySql.Append(" @SupplyPlanCode")
        mySql.Append(", @SupplyPlanDescription")
        mySql.Append(", @Version")
        mySql.Append(", @Active")
        mySql.Append(", @StartDate")
        mySql.Append(", @EndDate")
        mySql.Append(", @DeletedDate")

        mySql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplyPlan] WHERE SupplyPlanId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(mySql.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE matches both OldId and the held
    ''' timestamp, and the trailing SELECT returns the id and the row's new timestamp through the
    ''' output parameters.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim mySql As New System.Text.StringBuilder
        mySql.Append("UPDATE [dbo].[SupplyPlan] SET ")
        mySql.Append(Me.SaveRecordUpdateSQLGet)
        mySql.Append(" WHERE SupplyPlanId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplyPlan] WHERE SupplyPlanId=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(mySql.ToString)

        ' WhereId comes from OldId rather than ID, so the update targets the row that was loaded
        ' even if ID has been changed since.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Designed to be overriden if we need specialised handling of the saving process.  
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        ' These parameter names must match the @ names in the INSERT text and the SET list used by
        ' the UPDATE; dates go as DbType.DateTime and the code and description as DbType.String.
        myDb.AddInParameter(myDbCommand, "SupplyPlanCode", DbType.String, Me.SupplyPlanCode)
        myDb.AddInParameter(myDbCommand, "SupplyPlanDescription", DbType.String, Me.SupplyPlanDescription)
        myDb.AddInParameter(myDbCommand, "Version", DbType.Int32, Me.Version)
        myDb.AddInParameter(myDbCommand, "Active", DbType.Boolean, Me.Active)
        myDb.AddInParameter(myDbCommand, "StartDate", DbType.DateTime, Me.StartDate)
        myDb.AddInParameter(myDbCommand, "EndDate", DbType.DateTime, Me.EndDate)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        ' The cast requires a SqlClient command; any other provider's command makes CType throw
        ' InvalidCastException. For an insert the timestamp is output only; for an update it is
        ' input-output, carrying the held value into the WHERE test and bringing back the new one.
        Dim concurrencyParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            concurrencyParam.Direction = ParameterDirection.Output
        Else
            concurrencyParam.Direction = ParameterDirection.InputOutput
            concurrencyParam.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is added for both inserts and updates, since both SQL batches assign it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub


#End Region ' Saving Records


#Region "Validation"

    ''' <summary>
    ''' All failures are collected rather than stopping at the first. An empty code with a start
    ''' date after the end date yields two errors, the second keyed to EndDate; two EmptyDateValue
    ''' dates yield the two "must be specified" errors but no ordering error, since they are equal.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errorList As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.SupplyPlanCode) Then
            errorList.Add(New ValidateRecordResult(SupplyPlan.FieldNames.SupplyPlanCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.SupplyPlanDescription) Then
            errorList.Add(New ValidateRecordResult(SupplyPlan.DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        If Me.StartDate = EmptyDateValue Then
            errorList.Add(New ValidateRecordResult(SupplyPlan.FieldNames.StartDate, "Start Date must be specified."))
        End If
        If Me.EndDate = EmptyDateValue Then
            errorList.Add(New ValidateRecordResult(SupplyPlan.FieldNames.EndDate, "End Date must be specified."))
        End If
        If Me.StartDate > Me.EndDate Then
            errorList.Add(New ValidateRecordResult(SupplyPlan.FieldNames.EndDate, "End Date must be after Start Date"))
        End If
        Return errorList
    End Function

    ''' <summary>
    ''' Checks by OldId rather than ID, together with the timestamp held in the row, so the test
    ''' refers to the row the object was loaded from; the base overload decides the result from that
    ''' filter.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If SupplyPlan.FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(Me.OldId)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Checks unique indexes on data table. Adds errors to the errors collection. Also checks timestamp.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' The uniqueness counts are skipped only when SkipDbUniquesness and IsNew are both true;
        ' the timestamp check below still runs either way.
        If Not (SkipDbUniquesness And IsNew) Then
            'Supply Plan code must be unique by version
            Dim countFilterArgs As New SupplyPlan.FilterArguments
            ' Counts rows with this code and version other than this one. Saving "SP01" version 2
            ' while another row already has "SP01" version 2 gives a count of 1 and the duplicate
            ' error; a new record has ID 0 in the exclusion.
            With countFilterArgs
                .SupplyPlanCode("=") = Me.SupplyPlanCode
                .Version("=") = Me.Version
                .Id("<>") = Me.ID
            End With
            Dim count As Integer
            Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, Me.mDbTransaction, countFilterArgs, "SELECT COUNT(" & SupplyPlan.FieldNames.SupplyPlanId & ") AS Tally FROM " & Me.TableName & " ")
                count = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
            End Using
            If count > 0 Then
                errors.Add(New ValidateRecordResult(SupplyPlan.FieldNames.SupplyPlanId, "Record with this code and version already exists."))
            End If

            'Only one supply plan code can be 'active'
            If (Me.Active = True) Then
                ' Runs only for an active plan and counts other active rows with the same code.
                ' Saving an active version 3 of "SP01" while version 2 is active fails here unless
                ' DeactivateCode("SP01") has been called first.
                countFilterArgs = New SupplyPlan.FilterArguments
                With countFilterArgs
                    .SupplyPlanCode("=") = Me.SupplyPlanCode
                    .Active("=") = Me.Active
                    .Id("<>") = Me.ID
                End With
                Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, Me.mDbTransaction, countFilterArgs, "SELECT COUNT(" & SupplyPlan.FieldNames.SupplyPlanId & ") AS Tally FROM " & Me.TableName & " ")
                    count = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
                End Using
                If count > 0 Then
                    errors.Add(New ValidateRecordResult(SupplyPlan.FieldNames.SupplyPlanId, "Only one supply plan per code can be active."))
                End If
            End If
        End If

        ' Placed outside the skip condition, so imports that bypass uniqueness are still checked
        ' for concurrency.
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult(SupplyPlan.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub


#End Region


#Region "Deleting"
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' An id equal to 0 returns a warning before any provider call or query.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & Me.ClassNameAsWords & " & record where SupplyPlanId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Dim bResult As New MethodResult

                ' The provider receives EnforceDelete as well, and the Delete broadcast carries
                ' the given value rather than a reloaded id.
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, bResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                    End If
                    bResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    bResult.Result = IMethodResult.MethodResultStatus.Abort
                End If
                Return bResult
            Case Else
                Try
                    Dim oResult As IMethodResult
                    ' The record being deleted is opened into this object, replacing whatever row
                    ' it held before.
                    oResult = Me.OpenRecord(value)

                    ' A plan whose DeletedDate is already earlier than the server date counts as
                    ' deleted, so unless EnforceDelete is set the call returns Success with
                    ' nothing further done. The server date is used so the test follows the
                    ' database clock.
                    If oResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    If oResult.Result <> IMethodResult.MethodResultStatus.Success Then Return oResult

                    ' True is passed here, so child-line warnings never block this path; the
                    ' caller's ignoreWarnings is handed on to DeleteChildren instead.
                    oResult = Me.DeleteRecordOK(value, True)
                    If oResult.Result <> IMethodResult.MethodResultStatus.Success Then Return oResult

                    ' Child lines are removed before the plan row, and any failure there stops the
                    ' delete before the plan row is touched.
                    oResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If oResult.Result <> IMethodResult.MethodResultStatus.Success Then Return oResult

                    Dim selectFilterArgs As New SupplyPlan.FilterArguments
                    With selectFilterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With
                    ' The rows affected by the delete command are not checked; RecordIsDeleted,
                    ' the audit and the broadcast follow whenever the command runs without an
                    ' exception.
                    Using myDbCommand As Common.DbCommand = CreateDeleteDbCommand(selectFilterArgs)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()

                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' Only this Number gets the foreign-key wording. Every other exception is
                    ' returned with the generic delete message, and none is rethrown.
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Supply Plan' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as a warning and is only moved to Success by the checks below, so a
        ' caller that ignores the status still sees the warning text.
        Dim MyResult As New MethodResult(IMethodResult.MethodResultStatus.Warning)
        Dim sRecordTypeName As String = Me.ClassNameAsWords
        Dim count As Integer
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web

                ' Desktop and Web clients get the provider's verdict; failure is reported as a
                ' warning, not an abort.
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, MyResult.ErrorMessage, MyResult.WarningMessage, ignoreWarnings) Then
                    MyResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    MyResult.Result = IMethodResult.MethodResultStatus.Warning
                End If
                Return MyResult
            Case Else

                'Check for any child records
                Dim oSupplyPlanLine As New SupplyPlanLine(Me.mSysArgs, Me.mDbTransaction)
                ' Counts lines that are not yet deleted, using the current time as the cutoff.
                ' With three such lines the warning reads "Supply Plan is currently assigned to 3
                ' " followed by the line class's own words and " record(s)."
                count = oSupplyPlanLine.RecordCountBySupplyPlanId(value, DateTime.Now())
                If count > 0 Then
                    With MyResult
                        .WarningMessage = .WarningMessage & sRecordTypeName & " is currently assigned to " & count & " " & oSupplyPlanLine.ClassNameAsWords & " record(s)." & vbCrLf
                    End With
                End If

                'Exit if any errors
                If Len(MyResult.ErrorMessage) > 0 Then
                    Return MyResult
                End If

                'Ignore warnings?
                If ignoreWarnings Then
                    ' When warnings are ignored the result is Success even if child lines were
                    ' counted.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                If Len(MyResult.WarningMessage) > 0 Then
                    Return MyResult
                End If

                ' No error and no warning text means nothing refers to the plan, so it may be
                ' deleted.
                MyResult.Result = IMethodResult.MethodResultStatus.Success
                Return MyResult
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker object handed to the base overload is built from the system arguments only,
        ' without this object's transaction.
        Return DeleteRecordsByIds(New SupplyPlan(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A new filter carries only what the FilterArguments constructor adds, so every plan it
        ' matches is deleted, with broadcasts off and warnings not ignored.
        Dim filterArgs As New SupplyPlan.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim oResult As IMethodResult
        Try
            'Cascade Delete goes here for all child records get them to broadcast events so that lists update
            'and foreign key errors handled.
            Dim oSupplyPlanLine As New SupplyPlanLine(Me.mSysArgs, Me.mDbTransaction)
            ' Copying EnforceDelete makes the child lines follow the same delete mode as their
            ' plan.
            oSupplyPlanLine.EnforceDelete = Me.EnforceDelete
            oResult = oSupplyPlanLine.DeleteRecordsBySupplyPlanId(value, broadCastEvents, ignoreWarnings)
            If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return oResult
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' Exceptions from the child delete become a failed result rather than being thrown, so
            ' DeleteRecord stops before removing the plan row.
            Return New MethodResult("Error deleting child records for Supply Plan", ex)
        End Try
    End Function

#Region "Delete By field routines"
    ''' <summary>
    ''' With EnforceDelete set, ClearFilterParameters runs before any filter is added, dropping what
    ''' the FilterArguments constructor set up; otherwise the default deleted-date parameter stays
    ''' in the filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As SupplyPlan.FilterArguments
        Dim filterArgs As New SupplyPlan.FilterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function
    ''' <summary>
    ''' DeleteRecordsByActive(False, ...) targets every inactive plan the filter matches; the start
    ''' and end date versions below work the same way with an equality test on their column.
    ''' </summary>
    Public Function DeleteRecordsByActive(value As Boolean, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As SupplyPlan.FilterArguments = GetDeleteFilterArguments()
        filterArgs.Active("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByStartDate(value As Date, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As SupplyPlan.FilterArguments = GetDeleteFilterArguments()
        filterArgs.StartDate("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByEndDate(value As Date, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As SupplyPlan.FilterArguments = GetDeleteFilterArguments()
        filterArgs.EndDate("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

    ''' <summary>
    ''' The record is reopened into a separate object, so this object's row is left untouched, and
    ''' any failure to open or save is thrown as an ApplicationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If SupplyPlan.FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim tempDataObject As New SupplyPlan(Me.mSysArgs, Me.mDbTransaction)
        Dim myResult As IMethodResult = tempDataObject.OpenRecord(value)
        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(myResult.ErrorMessage)
        End If

        'Subtract a minute in case child was deleted at the same time.  Dates not stored to 3 decimal places.
        Dim origDeletedDate = tempDataObject.DeletedDate.AddMinutes(-1)
        tempDataObject.DeletedDate = EmptyDateValue 'setting this value also sets RecordIsDeleted
        ' The save goes through full validation, so reactivating an active plan fails if another
        ' plan with the same code is active at the time.
        myResult = tempDataObject.SaveRecord()
        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(myResult.ErrorMessage)
        End If

        'Reactivate any child records
        ReActivateChildRecords(value, origDeletedDate)

    End Sub

    ''' <summary>
    ''' Lists lines whose DeletedDate is on or after the cutoff. A plan deleted at 10:30 gives a
    ''' cutoff of 10:29, so a line deleted at 10:29:30 is reactivated through its own
    ''' ReActivateRecord while one deleted at 09:00 stays deleted.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

        Dim oSupplyPlanLine As New SupplyPlanLine(Me.mSysArgs, Me.mDbTransaction)

        Dim childRecords = oSupplyPlanLine.ListAsSupplyPlanLinesBySupplyPlanId(value, originalDeletedDate)
        For Each childRecord In childRecords
            childRecord.ReActivateRecord(childRecord.ID)
        Next

    End Sub

#End Region

#Region "Listing"

    ''' <summary>
    ''' The list is read in full into memory and then wrapped with AsQueryable, so a LINQ Where on
    ''' the result filters in memory rather than in SQL.
    ''' </summary>
    Public Function SupplyPlans() As IQueryable(Of SupplyPlan)
        Return SupplyPlans(New SupplyPlan.FilterArguments)
    End Function

    Private Function SupplyPlans(ByVal filterArgs As IFilterArguments) As IQueryable(Of SupplyPlan)
        Dim myDt As DataTable
        Dim listItem As SupplyPlan
        Dim listClass As New List(Of SupplyPlan)()
        ' SupplyPlan Fields from the where statement can also be added to the sql.
        Dim listFieldNames As String = SupplyPlan.FieldNames.OpenRecordSelect 'SELECT fieldnames FROM [dbo].[SupplyPlan]
        Dim orderbyFieldNames As String = String.Empty

        ' An empty order-by string is passed, so rows come back in whatever order the database
        ' returns them; each row is opened into its own SupplyPlan sharing this transaction.
        Using oDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, listFieldNames, orderbyFieldNames)
            myDt = ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
        End Using
        For Each row As DataRow In myDt.Rows
            listItem = New SupplyPlan(mSysArgs, mDbTransaction)
            listItem.OpenRecordByDataRow(row)
            listClass.Add(listItem)
        Next
        Return listClass.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New SupplyPlan.FilterArguments)
    End Function

    ''' <summary>
    ''' Desktop and Web clients hand the list to the provider; the other client types support only
    ''' an empty OptionalStringArgument, any other value throwing SystemException, and get the code
    ''' and description columns ordered by description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim listFieldNames As String
        Dim listOrderBySql As String
        Dim listFromSql As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        listFieldNames = LIST_SQL
                        listOrderBySql = LIST_SQL_ORDER_BY
                        listFromSql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the filter's parameters and passed alongside them
                ' to CreateCommand.
                Dim whereSql As String = CoolstoreData.CreateWhereFromArrayList(filterArgs)
                Using dbCommand As Common.DbCommand = CoolstoreData.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, listFieldNames, whereSql, listOrderBySql, listFromSql)
                    Return CoolstoreData.ExecuteDataTable(mSysArgs, Me.mDbTransaction, dbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return Me.FetchListForComboControl(New SupplyPlan.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns ID, Code and Description columns ordered by code, then description; an
    ''' OptionalStringArgument other than empty throws SystemException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim listFieldNames As String
        Dim listFromSql As String
        Dim listOrderBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                listOrderBySql = ""
                listFromSql = ""
                listFieldNames = "SELECT  [dbo].[SupplyPlan].SupplyPlanId As [ID], [dbo].[SupplyPlan].SupplyPlanCode AS [Code], " & _
                                  "[dbo].[SupplyPlan].SupplyPlanDescription AS [Description] FROM [dbo].[SupplyPlan]"
                listOrderBySql = " ORDER BY [dbo].[SupplyPlan].SupplyPlanCode ASC, [dbo].[SupplyPlan].SupplyPlanDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = CoolstoreData.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs,
                                        listFieldNames, whereSql, listOrderBySql, listFromSql)

    End Function

    ''' <summary>
    ''' Code and version are the unique pair, matching the database check; the names pass through
    ''' GetMappedFieldNames before the in-memory test, so they must match the table's column naming
    ''' after mapping.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim uniqueFields As String() = {SupplyPlan.FieldNames.SupplyPlanCode, SupplyPlan.FieldNames.Version}

        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return CoolstoreData.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new one; the one-argument overload passes an empty
    ''' order-by, leaving order to the database.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New SupplyPlan.FilterArguments
        End If

        Dim listFieldNames As String
        Dim listFromSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                listFieldNames = "SELECT " &
                                  "[dbo].[SupplyPlan].SupplyPlanId AS [ID], " &
                                  "[dbo].[SupplyPlan].SupplyPlanCode AS [Code], " &
                                  "[dbo].[SupplyPlan].SupplyPlanDescription AS [Description], " &
                                  "[dbo].[SupplyPlan].Version AS [Version], " &
                                  "[dbo].[SupplyPlan].Active AS [Active], " &
                                  "[dbo].[SupplyPlan].StartDate AS [Start Date], " &
                                  "[dbo].[SupplyPlan].EndDate AS [End Date], " &
                                  "[dbo].[SupplyPlan].DeletedDate AS [Deleted Date], " &
                                  "[dbo].[SupplyPlan].ConcurTimeStamp AS [Concur Time Stamp]" &
                                  " FROM [dbo].[SupplyPlan] "
                listFromSql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = CoolstoreData.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, listFieldNames, whereSql, orderBySql, listFromSql)

    End Function

#Region "General Fetch and Generic Methods"
    ''' <summary>
    ''' For the other client types no fetch name is handled, so the Else branch throws
    ''' SystemException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' For the other client types no method name is handled: errmsg names the method and type and
    ''' the call returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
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
    ''' Same pattern for the DataSet overload: only Desktop and Web clients reach a handler, all
    ''' other client types get False and a message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.Web
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function
#End Region


    ''' <summary>
    ''' Passes Nothing as the filter, so the base CreateCommand alone decides what restriction, if
    ''' any, applies.
    ''' </summary>
    Public Function ListAsSupplyPlans() As List(Of SupplyPlan)
        Return ListAsSupplyPlans(Nothing)
    End Function

    Private Function ListAsSupplyPlans(ByVal filterArgs As IFilterArguments) As List(Of SupplyPlan)

        Dim myDt As DataTable
        Dim listItem As SupplyPlan
        Dim listTypedItems As New List(Of SupplyPlan)()
        ' SupplyPlan Fields from the where statement can also be added to the sql.

        Dim listFieldNames As String = SupplyPlan.FieldNames.OpenRecordSelect 'SELECT fieldnames FROM [dbo].[SupplyPlan]
        Dim orderbyFieldNames As String = String.Empty

        Using oDbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, listFieldNames, orderbyFieldNames)
            myDt = ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
        End Using
        For Each row As DataRow In myDt.Rows
            listItem = New SupplyPlan(mSysArgs, mDbTransaction)
            listItem.OpenRecordByDataRow(row)
            listTypedItems.Add(listItem)
        Next
        Return listTypedItems
    End Function

    ''' <summary>
    ''' Rows must have a DeletedDate on or after the given cutoff as well as the given Active value;
    ''' the start, end and deleted date variants below build the same kind of filter on their own
    ''' column.
    ''' </summary>
    Public Function ListAsDataTableByActive(value As Boolean, deletedDate as DateTime) As System.Data.DataTable
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate

            .Active("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplyPlansByActive(value As Boolean, deletedDate as DateTime) As List(Of SupplyPlan)
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate

            .Active("=") = value
        End With
        Return ListAsSupplyPlans(filterArgs)
    End Function

    Public Function ListAsDataTableByStartDate(value As Date, deletedDate as DateTime) As System.Data.DataTable
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate

            .StartDate("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplyPlansByStartDate(value As Date, deletedDate as DateTime) As List(Of SupplyPlan)
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate

            .StartDate("=") = value
        End With
        Return ListAsSupplyPlans(filterArgs)
    End Function

    Public Function ListAsDataTableByEndDate(value As Date, deletedDate as DateTime) As System.Data.DataTable
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate

            .EndDate("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplyPlansByEndDate(value As Date, deletedDate as DateTime) As List(Of SupplyPlan)
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate

            .EndDate("=") = value
        End With
        Return ListAsSupplyPlans(filterArgs)
    End Function

    ''' <summary>
    ''' Uses the in-memory IQueryable path of SupplyPlans, so any further LINQ runs over the fetched
    ''' objects.
    ''' </summary>
    Public Function SupplyPlansByDeletedDate(value As DateTime) As IQueryable(Of SupplyPlan)
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return SupplyPlans(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As System.Data.DataTable
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsSupplyPlansByDeletedDate(value As DateTime) As List(Of SupplyPlan)
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsSupplyPlans(filterArgs)
    End Function
    ''' <summary>
    ''' Feeds the cutoff filter into FetchListForComboControl, so the combo gets only plans whose
    ''' DeletedDate is on or after the given value.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As System.Data.DataTable
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region ' Listing

#Region "Counting"
    ''' <summary>
    ''' Each count applies the same cutoff as the matching list method, so a count and its list with
    ''' the same arguments describe the same rows.
    ''' </summary>
    Public Function RecordCountByActive(value As Boolean, deletedDate as DateTime) As Integer
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate

            .Active("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByStartDate(value As Date, deletedDate as DateTime) As Integer
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate

            .StartDate("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByEndDate(value As Date, deletedDate as DateTime) As Integer
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate

            .EndDate("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
        ' Calls our overloaded NewCommon method in the 'New' sequence.
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
        ' Calls our overloaded NewCommon method in the 'New' sequence.
    End Sub

    Public Sub New(ByVal transaction As Common.DbTransaction)
        MyBase.New(transaction)
        ' Calls our overloaded NewCommon method in the 'New' sequence.
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
        ' Calls our overloaded NewCommon method in the 'New' sequence.
    End Sub

    ''' <summary>
    ''' Sets ClassNameAsWords, used in delete messages, and UsesDeletedDate, which marks this type
    ''' as using the deleted-date column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        MyBase.ClassNameAsWords = ClassNameToText
        MyBase.UsesDeletedDate = True
    End Sub

#End Region

#Region "Overloadables"

    ''' <summary>
    ''' Gives the base class the full ten-column SELECT used to open one record.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return SupplyPlan.FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter turns the row into a dictionary. The setter creates a row when none exists,
    ''' copies the values in, sets OldId from the id so a later update targets that row, treats id 0
    ''' as new, so it will be inserted, and sets RecordIsDeleted from DeletedDate.
    ''' </summary>
    Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return CoolstoreData.DataRowToRecordData(mDataRow)
        End Get
        Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            CoolstoreData.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CType(mDataRow.Item(SupplyPlan.FieldNames.SupplyPlanId), Integer) = 0
            RecordIsDeleted = (DeletedDate <> EmptyDateValue)
        End Set
    End Property

#End Region

#Region "Initialisation"

    ''' <summary>
    ''' Defines the ten columns in FieldNames.ToArray order. The defaults give a new row id 0, empty
    ''' strings, version 0, Active True, today's start date, EmptyDateValue as deleted date and no
    ''' timestamp, which the ConcurTimeStamp getter reads as Nothing.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable
        With mDataTable

            Dim tempColumn As DataColumn

            tempColumn = New System.Data.DataColumn(SupplyPlan.FieldNames.SupplyPlanId, GetType(Integer))
            tempColumn.DefaultValue = 0
            .Columns.Add(tempColumn)


            tempColumn = New System.Data.DataColumn(SupplyPlan.FieldNames.SupplyPlanCode, GetType(String))
            tempColumn.DefaultValue = ""
            .Columns.Add(tempColumn)

            tempColumn = New System.Data.DataColumn(SupplyPlan.FieldNames.SupplyPlanDescription, GetType(String))
            tempColumn.DefaultValue = ""
            .Columns.Add(tempColumn)

            tempColumn = New System.Data.DataColumn(SupplyPlan.FieldNames.Version, GetType(Integer))
            tempColumn.DefaultValue = 0
            .Columns.Add(tempColumn)

            tempColumn = New System.Data.DataColumn(SupplyPlan.FieldNames.Active, GetType(Boolean))
            tempColumn.DefaultValue = True
            .Columns.Add(tempColumn)

            tempColumn = New System.Data.DataColumn(SupplyPlan.FieldNames.StartDate, GetType(DateTime))
            tempColumn.DefaultValue = DateTime.Today
            .Columns.Add(tempColumn)

            tempColumn = New System.Data.DataColumn(SupplyPlan.FieldNames.EndDate, GetType(DateTime))
            tempColumn.DefaultValue = New DateTime(2099, 12, 31)
            .Columns.Add(tempColumn)

            tempColumn = New System.Data.DataColumn(SupplyPlan.FieldNames.DeletedDate, GetType(DateTime))
            tempColumn.DefaultValue = EmptyDateValue
            .Columns.Add(tempColumn)

            tempColumn = New System.Data.DataColumn(SupplyPlan.FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(tempColumn)

            tempColumn = New System.Data.DataColumn(SupplyPlan.FieldNames.ConcurTimeStamp, GetType(Byte()))
            tempColumn.DefaultValue = Nothing
            .Columns.Add(tempColumn)

        End With
    End Sub

#End Region

#Region "Fetchers and Listers"


#End Region ' Fetchers and Listers

    ''' <summary>
    ''' Returns only id, code, description, version and active, and runs with a fresh filter, so the
    ''' FilterArguments constructor's default parameter applies.
    ''' </summary>
    Function GetSupplyPlansForImporter() As DataTable

        Dim sql As String = "SELECT SupplyPlanId, SupplyPlanCode, SupplyPlanDescription, Version, Active " &
            "FROM SupplyPlan"

        Dim filterArgs As New SupplyPlan.FilterArguments

        Using dbCommand As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql)
            Return ExecuteDataTable(mDb, mDbTransaction, dbCommand)
        End Using

    End Function

    ''' <summary>
    ''' Finds an active plan with the code, skipping excludePlanId when it is above 0, clears Active
    ''' and saves through full SaveRecord. Calling it before saving a new active version keeps the
    ''' one-active-plan rule from rejecting that save.
    ''' </summary>
    Sub DeactivateCode(code As String, Optional excludePlanId As Integer = 0)
        Dim filterArgs As New SupplyPlan.FilterArguments
        With filterArgs
            .SupplyPlanCode("=") = code
            .Active("=") = True
            If excludePlanId > 0 Then
                .Id("<>") = excludePlanId
            End If
        End With
        Dim suppPlan As New SupplyPlan(mSysArgs, mDbTransaction)
        Dim myResult As IMethodResult = suppPlan.OpenRecordByFilterArguments(filterArgs)
        ' No active plan with this code: nothing to deactivate. Any other failure is raised, so
        ' the caller does not go on as if the code had been deactivated.
        If myResult.Result = IMethodResult.MethodResultStatus.RecordNotFound Then Exit Sub
        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(myResult.ErrorMessage)
        End If
        suppPlan.Active = False
        myResult = suppPlan.SaveRecord()
        If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(myResult.ErrorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Takes the highest version stored for the code and adds 1: versions 1, 2 and 4 give 5, and no
    ''' rows give 1. The filter also carries the default parameter from the FilterArguments
    ''' constructor.
    ''' </summary>
    Function GetNewVersion(code As String) As Integer
        Dim filterArgs As New SupplyPlan.FilterArguments
        filterArgs.SupplyPlanCode("=") = code

        Dim versions = (From ver In CType(MyBase.FetchListWithProperties(filterArgs, {SupplyPlan.FieldNames.Version}), DataTable).AsEnumerable() Select CInt(ver(SupplyPlan.FieldNames.Version)))

        If versions.Count > 0 Then
            Return versions.Max + 1
        Else
            Return 1
        End If

    End Function

#Region "Filter Arguments"

    ''' <summary>
    ''' Each property takes the comparison operator as its index, as in .Id("&lt;&gt;") = 5, and
    ''' records a typed filter on the table column through SetFilter; a getter returns 0, "", False,
    ''' MinValue or Nothing when no such filter has been set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.SupplyPlanId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.SupplyPlanId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SupplyPlanCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.SupplyPlanCode, "")
            End Get
            Set(ByVal value As String)
                ' Code and description filters are sent as DbType.AnsiString, while the save
                ' parameters use DbType.String.
                SetFilter(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.SupplyPlanCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplyPlanDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(SupplyPlan.TABLE_NAME, SupplyPlan.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(SupplyPlan.TABLE_NAME, SupplyPlan.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Version(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.Version, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.Version, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Active(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.Active, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.Active, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property StartDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.StartDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.StartDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The RangeSet methods hand a from and to date to SetDateRange for their column instead of
        ''' a single comparison.
        ''' </summary>
        Public Sub StartDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.StartDate, fromDate, toDate)
        End Sub

        Public Property EndDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.EndDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.EndDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub EndDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.EndDate, fromDate, toDate)
        End Sub

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the default deleted-date parameter on this table's
        ''' DeletedDate column.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(SupplyPlan.TABLE_NAME, SupplyPlan.FieldNames.DeletedDate)
        End Sub
    End Class

#End Region

#Region "Field Names"

    ''' <summary>
    ''' Id and SupplyPlanId hold the same column name, so either can be used as the key.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "SupplyPlanId"
        Public Const SupplyPlanId As String = "SupplyPlanId"
        Public Const SupplyPlanCode As String = "SupplyPlanCode"
        Public Const SupplyPlanDescription As String = "SupplyPlanDescription"
        Public Const Version As String = "Version"
        Public Const Active As String = "Active"
        Public Const StartDate As String = "StartDate"
        Public Const EndDate As String = "EndDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        ''' <summary>
        ''' Lists the same ten columns, in the same order, as ToArray and mDataTableInit, so a row
        ''' read with this SELECT fits the object's table.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SupplyPlanId, SupplyPlanCode, SupplyPlanDescription, Version, Active, StartDate, EndDate, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplyPlan]"

        ''' <summary>
        ''' Used by InitDataRow and GetFieldNames; a new column has to be added here, in
        ''' OpenRecordSelect and in mDataTableInit together.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {SupplyPlanId, SupplyPlanCode, SupplyPlanDescription, Version, Active, StartDate, EndDate, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

#End Region

End Class


#Region "Extended Property Classes"

#End Region
