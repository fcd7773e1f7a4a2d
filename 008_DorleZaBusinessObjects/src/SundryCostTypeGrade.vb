' Maps one row of the SundryCostTypeGrade table, which pairs a SundryCostTypeId with a GradeId,
' onto a business object held in a single DataRow (mDataRow), and opens, saves, deletes,
' reactivates and lists such rows. Saves, deletes and several list and fetch methods first check
' mSysArgs.ClientType: Android and iOS clients hand the work to mSysArgs.DalvaVanProvider, and
' every other client builds SQL here and runs it through Torvovia.Core.Data inside mDbTransaction.
' The nested FilterArguments collects column filters that the exists, open, delete, list and count
' methods pass on to the base class and to Data. Saving depends on mbIsNew, OldId and
' ConcurTimeStamp staying in step: AddNew, Clone and RecordData set them, SaveRecord checks and
' updates them, and the update SQL matches on both OldId and the stamp.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces.Constants
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Text
Imports System.Runtime.Serialization
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Linq.Expressions
Imports DorleZa.Interfaces

''' <summary>
''' Marked DataContract for serialization. State lives in mDataRow and in the base-class flags
''' mbIsNew, OldId, RecordIsDeleted and EnforceDelete; the only fields of its own are the two caches
''' behind the SundryCostType and Grade properties.
''' </summary>
<DataContract()> _
Public Class SundryCostTypeGrade
	Inherits Torvovia.Core.BaseBusinessClass

	''' <summary>
	''' Column name used for the display member, the unique description, the SundryCostTypeId filter
	''' and the insert parameter of that name, so changing it changes all of these at once.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "SundryCostTypeId"
	''' <summary>
	''' NewCommon copies this into ClassNameAsWords, which appears in messages such as
	''' DeleteRecord's abort text.
	''' </summary>
	Public Const ClassNameToText As String = "Sundry Cost Type Grade"
  ''' <summary>
  ''' Every FilterArguments entry is keyed on this table name. The same bracketed name is also
  ''' written out in TableName, in the SQL strings and in the RadPropertyKey attributes, so a rename
  ''' must touch all of them.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[SundryCostTypeGrade]"

  ''' <summary>
  ''' Filter builder for this table. Each property reads or stores one column filter through the
  ''' base class, keyed by TABLE_NAME and the column name. The optional arithOperator only reaches
  ''' SetFilter, so a getter returns the stored value whatever operator is given. For example,
  ''' .DeletedDate("&gt;=") = d stores DeletedDate &gt;= d for the list methods, which hand the
  ''' filter to Data.CreateWhereFromArrayList.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Sub New()
      ' Every new filter starts with the default DeletedDate parameter from the base class.
      ' OpenRecord, RecordExists and IsTimeStampCurrent call ClearFilterParameters after
      ' construction before setting their key.
      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
    End Sub

    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Reads back the stored filter value for the key column, or 0 when no filter is stored.
        Return MyBase.GetFilterValue(TABLE_NAME, "SundryCostTypeGradeId", 0)
      End Get
      Set(ByVal value As Integer)
        MyBase.SetFilter(TABLE_NAME, "SundryCostTypeGradeId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, 0)
      End Get
      Set(ByVal value As Integer)
        MyBase.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(TABLE_NAME, "GradeId", 0)
      End Get
      Set(ByVal value As Integer)
        MyBase.SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' When no DeletedDate filter is stored this returns Nothing, which for a Date is its
        ' default value.
        Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(ByVal value As Date)
        MyBase.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Stores a from/to pair on DeletedDate through the base SetDateRange instead of a single
    ''' operator and value.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(ByVal value As Date)
        MyBase.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Filter on the concurrency stamp. IsTimeStampCurrent pairs it with the Id filter to ask
    ''' whether the row still has the stamp this object holds.
    ''' </summary>
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal value As Byte())
        MyBase.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Turns a property of this class, given by reflection, into the column a filter expression
  ''' should use. For example, a member named GradeId maps to the GradeId column. Only the six
  ''' listed names are supported. Any other member, including the SundryCostType and Grade
  ''' properties, throws NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    Select Case m.Name
      Case "ID" : Return "SundryCostTypeGradeId"
      Case "SundryCostTypeId" : Return DISPLAY_FIELDNAME
      Case "GradeId" : Return "GradeId"
      Case "DeletedDate" : Return "DeletedDate"
      Case "CreatedDateTime" : Return "CreatedDateTime"
      Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
      Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

	''' <summary>
	''' Lets base-class code create a filter of this table's type without knowing the class.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function

#Region " Fields "
  ''' <summary>
  ''' Cache for the SundryCostType property. It is reused while its ID matches SundryCostTypeId and
  ''' is cleared only when reopening fails.
  ''' </summary>
  Private _sundryCostType As SundryCostType
  ''' <summary>
  ''' Cache for the Grade property, kept by the same rules against GradeId.
  ''' </summary>
  Private _grade As Grade
	Public SkipDbUniquesness As Boolean

#End Region

#Region " Constants "
	''' <summary>
	''' Message that ValidateRecordUsingDatabase adds against ConcurTimeStamp when the stored stamp
	''' no longer matches.
	''' </summary>
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

	''' <summary>
	''' Used only by ListAsDataTable with an empty OptionalStringArgument. It returns just the key
	''' and the two foreign keys, not DeletedDate, CreatedDateTime or the stamp.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT SundryCostTypeGradeId, SundryCostTypeId, GradeId FROM [dbo].[SundryCostTypeGrade]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SundryCostTypeId"

#End Region

#Region " Standard Code "

#End Region ' Standard Code

#Region "Calculated Public ReadOnly Properties"

	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

#End Region ' Calculated Public ReadOnly Properties

#Region "Calculated Shared ReadOnly Properties"


	Public Overrides Function ToString() As String
		Return UniqueDescription
	End Function

	''' <summary>
	''' Shows the SundryCostTypeId number, for example "7". Rows for different grades under the same
	''' cost type therefore give the same text, and ToString returns this same value.
	''' </summary>
	Public Overrides ReadOnly Property UniqueDescription() As String
		Get
			Return SundryCostTypeId.ToString()
		End Get
	End Property

#End Region ' Calculated Shared ReadOnly Properties

#Region "Exposed Public ReadOnly Properties"

	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return ""
		End Get
	End Property

  ''' <summary>
  ''' The key column. ValueMember returns the same name, while DisplayMember returns
  ''' DISPLAY_FIELDNAME.
  ''' </summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return "SundryCostTypeGradeId"
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return "SundryCostTypeGradeId"
		End Get
	End Property

	Public Overrides ReadOnly Property DisplayMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	Public Overrides ReadOnly Property TableName() As String
		Get
			Return "[dbo].[SundryCostTypeGrade]"
		End Get
	End Property

  Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

#End Region ' Exposed Public ReadOnly Properties

#Region "Exposed Public Properties"

	''' <summary>
	''' Key of the current row. The getter returns 0 for a DBNull key, matching the 0 default set in
	''' mDataTableInit, so OpenRecord, RecordData and Clone all treat 0 as "no key". The setter
	''' writes DBNull for both Nothing and DBNull, and stores any other value as given.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			'If there is no default value for the primary key it should be set to 0
			If IsDBNull(Me.mDataRow("SundryCostTypeGradeId")) Then
				Return 0
			Else
				Return me.mDataRow("SundryCostTypeGradeId")
			End If
		End Get
		Set(ByVal Value As Object)
			If Value Is Nothing Then
				Me.mDataRow("SundryCostTypeGradeId") = DBNull.Value
			Else
				If IsDBNull(Value) Then
					Me.mDataRow("SundryCostTypeGradeId") = DBNull.Value
				Else
					Me.mDataRow("SundryCostTypeGradeId") = Value
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' Foreign key to SundryCostType. The column defaults to -1 in mDataTableInit, and
	''' ValidateRecord rejects both -1 and 0. The getter converts the stored cell to Integer
	''' implicitly.
	''' </summary>
	<DisplayName("Sundry Cost Type")>
	<RadPropertyKey("[dbo].[SundryCostTypeGrade]", DISPLAY_FIELDNAME)>
  <Required(ErrorMessage:="Sundry Cost Type is required")>
  <UIHint("DDLSundryCostTypes")>
  <RadListFilter(True)>
  Public Property SundryCostTypeId() As Integer
		Get
			Return Me.mDataRow(DISPLAY_FIELDNAME)
		End Get
		Set(ByVal Value As Integer)
			Me.mDataRow(DISPLAY_FIELDNAME) = Value
		End Set
	End Property

  ''' <summary>
  ''' Loads the related SundryCostType on demand, using this object's system arguments and
  ''' transaction. The cached instance is reloaded only when its ID differs from SundryCostTypeId:
  ''' -1 resets it with AddNew, and any other value opens that record. For example, after
  ''' SundryCostTypeId changes from 3 to 7, the next read calls OpenRecord(7), and a further read
  ''' with 7 reuses the cache without a query.
  ''' </summary>
  Public ReadOnly Property SundryCostType() As SundryCostType
    Get
      If _sundryCostType Is Nothing Then
        _sundryCostType = New SundryCostType(Me.mSysArgs, Me.mDbTransaction)
        _sundryCostType.AddNew()
      End If
      With _sundryCostType
        ' CInt(.ID) compares the cached object's key with the current foreign key, and a match
        ' skips any database access.
        If CInt(.ID) <> SundryCostTypeId Then
          If SundryCostTypeId = -1 Then 'see if we have an id to look up if we don't then add new
            .AddNew()
          Else
            Dim results As IMethodResult = .OpenRecord(SundryCostTypeId)
            If results.Result <> IMethodResult.MethodResultStatus.Success Then
              ' The With block captured the object before the cache was cleared, so
              ' .ClassNameAsWords on the next line still reads from the failed instance, while the
              ' next call starts with an empty cache.
              _sundryCostType = Nothing
                  Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & results.ErrorMessage) 'don't know if or when this happend
            End If
          End If
        End If
      End With
      Return _sundryCostType
    End Get
  End Property

	<DisplayName("Grade")>
	<RadPropertyKey("[dbo].[SundryCostTypeGrade]", "GradeId")>
  <Required(ErrorMessage:="Grade is required")>
  <UIHint("DDLGrades")>
  <RadListFilter(True)>
  Public Property GradeId() As Integer
		Get
			Return Me.mDataRow("GradeId")
		End Get
		Set(ByVal Value As Integer)
			Me.mDataRow("GradeId") = Value
		End Set
	End Property

  ''' <summary>
  ''' Same lazy load as SundryCostType, keyed by GradeId. A value of -1 resets the cached Grade with
  ''' AddNew, any other mismatched value opens that Grade, and a failed open clears the cache and
  ''' throws ApplicationException.
  ''' </summary>
  Public ReadOnly Property Grade() As Grade
    Get
      If _grade Is Nothing Then
        _grade = New Grade(Me.mSysArgs, Me.mDbTransaction)
        _grade.AddNew()
      End If
      With _grade
        If CInt(.ID) <> GradeId Then
          If GradeId = -1 Then 'see if we have an id to look up if we don't then add new
            .AddNew()
          Else
            Dim results As IMethodResult = .OpenRecord(GradeId)
            If results.Result <> IMethodResult.MethodResultStatus.Success Then
              _grade = Nothing
                  Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & results.ErrorMessage) 'don't know if or when this happend
            End If
          End If
        End If
      End With
      Return _grade
    End Get
  End Property

  ''' <summary>
  ''' The setter keeps RecordIsDeleted in step with the date. Any value other than
  ''' Constants.EmptyDateValue marks the record deleted, and ReActivateRecord relies on assigning
  ''' EmptyDateValue here to clear that flag before saving.
  ''' </summary>
  <DisplayName("Deleted Date")>
  <RadPropertyKey("[dbo].[SundryCostTypeGrade]", "DeletedDate")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
    Get
      Return Me.mDataRow("DeletedDate")
    End Get
    Set(value As Date)
      'Fix cases where a null date or empty string has been passed.
      If value = Nothing Then value = Constants.EmptyDateValue
      Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
      Me.mDataRow("DeletedDate") = value
    End Set
  End Property
  <DisplayName("Created Date Time")>
  <RadPropertyKey("[dbo].[SundryCostTypeGrade]", "CreatedDateTime")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      If IsDBNull(Me.mDataRow("CreatedDateTime")) Then
        Return Nothing
      Else
        Return Me.mDataRow("CreatedDateTime")
      End If
    End Get
  End Property

  <DisplayName("Concur Time Stamp")>
  <RadPropertyKey("[dbo].[SundryCostTypeGrade]", "ConcurTimeStamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As [Byte]()
    Get
      If IsDBNull(Me.mDataRow("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return Me.mDataRow("ConcurTimeStamp")
      End If
    End Get
    Set(ByVal Value As [Byte]())
      Me.mDataRow("ConcurTimeStamp") = Value
    End Set
  End Property

#End Region ' Exposed Public Properties

#Region "Exposed Public Methods"

	''' <summary>
	''' Replaces the current row with one from CreateDataRow, discarding unsaved values. OldId = 0
	''' and mbIsNew = True make the next SaveRecord build an INSERT. CreatedDateTime takes the local
	''' clock, and DeletedDate is set to EmptyDateValue to agree with RecordIsDeleted = False.
	''' </summary>
	Public Overrides Sub AddNew()
		' Initialise the record to allow updating
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False            'And it's not deleted
		mDataRow = CreateDataRow()
		mDataRow("CreatedDateTime") = Date.Now
    mDataRow("DeletedDate") = Constants.EmptyDateValue
	End Sub

	Public Overrides Sub Clone()
		' Make the record appear to be new
		mbIsNew = True
		' If we are in the database the set the old to the original ID
		OldId = 0
		mDataRow("SundryCostTypeGradeId") = 0
	End Sub

  Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' DBNull means no record. Other values go through CInt, so Nothing becomes 0 and a non-numeric
  ''' string throws InvalidCastException. ClearFilterParameters runs before the key is set.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then
      Return False
    End If
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .Id() = CInt(value)
    End With
    Return RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' Takes a blank row from a throwaway instance's table as the template and passes it to the base
  ''' InitDataRow with the names from FieldNames.ToArray, which then sets up the caller's row.
  ''' </summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    Dim objectDataRow As DataRow = (New SundryCostTypeGrade(mSysArgs, mDbTransaction)).mDataTable.NewRow
    InitDataRow(dataRow, objectDataRow, [SundryCostTypeGrade].FieldNames.ToArray)
  End Sub

  Public Function GetIdByCode(value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  ''' <summary>
  ''' The same six names, in the same order, as the columns created in mDataTableInit.
  ''' </summary>
  Public Overrides Function GetFieldNames() As String()
    Return [SundryCostTypeGrade].FieldNames.ToArray
  End Function

  ''' <summary>
  ''' CInt(value) = 0 also covers Nothing, which CInt turns into 0, so both return Abort without a
  ''' query. Otherwise the key goes into a cleared FilterArguments and the base
  ''' OpenRecordByFilterArguments loads the row.
  ''' </summary>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    If CInt(value) = 0 Then
      'We are trying to open record without Id being specified
      Return New MethodResult(IMethodResult.MethodResultStatus.Abort, "Unable to open record where Id has not been specified.")
    End If

    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .Id() = CInt(value)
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
  ''' On the local path, a save with no validation errors and HasChanges False returns Success
  ''' without touching the database. Order matters after the command runs: the new key from ReturnId
  ''' is written before OldId = ID, and AcceptChanges runs only after the command and the audit have
  ''' succeeded.
  ''' </summary>
  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim results As New MethodResult
    Dim action As IObjectEvents.zalbeRexAction
    ' The action is fixed before saving, so the audit and broadcast report an add for a new row
    ' even though mbIsNew is cleared at the end.
    If mbIsNew Then
      action = IObjectEvents.zalbeRexAction._ADD
    Else
      action = IObjectEvents.zalbeRexAction._UPDATE
    End If
    'REST CALLS HERE
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.AndroidClient, ISystemArguments.ClientTypeIndex.iOSClient

        Dim mthdResults As New MethodResult

        ' mSysArgs.ClientType decides the path. Android and iOS clients hand the whole save to
        ' DalvaVanProvider and return at once. Local validation, the HasChanges check, audit and
        ' AcceptChanges are all skipped on that path, and mbIsNew and OldId stay unchanged.
        ' ErrorMessage is a property passed ByRef, so VB copies whatever the provider writes back
        ' into it after the call.
        If mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), mthdResults.ErrorMessage) Then
          ' Only a successful provider save broadcasts, using the action chosen before the call.
          If broadCastEvents Then Broadcast(action, Me.ID)
          mthdResults.Result = IMethodResult.MethodResultStatus.Success
        Else
          mthdResults.Result = IMethodResult.MethodResultStatus.Fail
        End If

        Return mthdResults
    End Select

    'Continue setting up the call (Cleanup, validate etc)
    Dim errors As List(Of IValidateRecordResult)

    ' Reset on every call; it becomes True only when the update matches no row.
    ReOpenRequired = False

    ' The field checks run first and the database stamp check adds to the same list, so one failed
    ' save can report both kinds of error together.
    errors = ValidateRecord()
    ValidateRecordUsingDatabase(errors)
    If errors.Count > 0 Then
      ' Some fields contain invalid values
      Return New MethodResult(errors)
    ElseIf Not HasChanges Then
      Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
    End If

    Try
      Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

      ' ExecuteNonQuery counts rows changed by the INSERT or UPDATE, and the trailing SELECT only
      ' assigns variables. An update finds no row when the stored stamp differs from this object's
      ' stamp, which gives 0 and ConcurrencyError while the row keeps its unsaved values.
      If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
        ReOpenRequired = True
        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyError)
      Else
        If mbIsNew Then
          ' For an insert, ReturnId carries SCOPE_IDENTITY(); for an update it echoes @WhereId.
          ' Only an insert copies it into the key.
          mDataRow("SundryCostTypeGradeId") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
        End If
        If "ConcurTimeStamp".Length > 0 Then
          ' Stores the stamp the server now holds, so the next update's WHERE clause can match it.
          mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
        End If

        SaveRecordAudit(action)

        mDataRow.AcceptChanges()
        If broadCastEvents Then Broadcast(action, Me.ID)
        ' OldId follows the saved key, so the next update's @WhereId and IsTimeStampCurrent both
        ' point at this row.
        OldId = ID
        mbIsNew = False
        results.Result = IMethodResult.MethodResultStatus.Success
      End If

    Catch ex As Exception
      ' Any exception is returned as a failed MethodResult rather than thrown. mbIsNew and OldId
      ' are only changed after the audit, so they keep their earlier values.
      results = New MethodResult("Error Saving Sundry Cost Type Grade", ex)
    End Try

    Return results
  End Function 'SaveRecord()

  ''' <summary>
  ''' Syncs the rows for one parent SundryCostTypeId with a checked list of GradeIds. For example,
  ''' with parentId 5, checked {2, 3} and unchecked {4}, rows (5,2) and (5,3) are inserted if
  ''' missing and (5,4) is deleted if present. Inserts reuse this object through AddNew and
  ''' SaveRecord(False), so its current row is replaced and no events are broadcast. The first
  ''' failing save or delete is returned at once, and rows already changed are not undone here.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
      'REST CALLS HERE
      Select Case mSysArgs.ClientType
        Case ISystemArguments.ClientTypeIndex.AndroidClient, ISystemArguments.ClientTypeIndex.iOSClient

          Dim mthdResults As New MethodResult

          If mSysArgs.DalvaVanProvider.SaveCheckedListData(CType(Me, IDataObject), parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mthdResults.ErrorMessage) Then
            mthdResults.Result = IMethodResult.MethodResultStatus.Success
          Else
            mthdResults.Result = IMethodResult.MethodResultStatus.Fail
          End If

          Return mthdResults
      End Select

      'Other Entities (Not Android)
      'Continue setting up the call (Cleanup, validate etc)
      Dim parentIdValue = CInt(parentId)
		Dim filterArgs As New FilterArguments

    With filterArgs
      For I As Integer = 0 To checkedValues.Length - 1
        Dim child_id As Integer = CInt(checkedValues(I))
        ' The same filter object is reused for every value, so it is cleared and refilled with
        ' parent and child before each existence check.
        .ClearFilterParameters()
        .SundryCostTypeId = parentIdValue
        .GradeId = child_id

				If Not RecordExists(filterArgs) Then
          AddNew()
          SundryCostTypeId = parentIdValue
          GradeId = child_id
          Dim mthdResults As IMethodResult = SaveRecord(False)
          If mthdResults.Result <> IMethodResult.MethodResultStatus.Success Then
            Return mthdResults
          End If
        End If
      Next

      For I As Integer = 0 To unCheckedValues.Length - 1
        'Note set UnMark all leaves these records are to be deleted 
        Dim child_id As Integer = CInt(unCheckedValues(I))
        .ClearFilterParameters()
        .SundryCostTypeId = parentIdValue
        .GradeId = child_id

				If RecordExists(filterArgs) Then
          ' EnforceDelete is set on this object and is still True after the method returns, which
          ' also changes GetDeleteFilterArguments and DeleteRecord for later calls.
          Me.EnforceDelete = True
          ' Deletes by parent and child together, without broadcasting events, and passes True as
          ' the third argument.
          Dim mthdResults As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
          If mthdResults.Result <> IMethodResult.MethodResultStatus.Success Then
            Return mthdResults
          End If
        End If
      Next
    End With

    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Function


  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges()
    End Get
  End Property

#End Region ' Exposed Public Methods

#Region "Exposed Shared Methods"

#End Region ' Exposed Public Shared Methods

#Region "Internal Subs and Functions"

	Protected Overloads Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
    Dim myDbCommand As DbCommand
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
    Else
      myDbCommand = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function

	Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
		'
		' Create an SQL command for database insert
		'
		Dim sSQL As New StringBuilder

		' Create the SQL command
		sSQL.Append("INSERT INTO [dbo].[SundryCostTypeGrade](")
		sSQL.Append(DISPLAY_FIELDNAME)
		sSQL.Append(", GradeId")
		sSQL.Append(", DeletedDate")
		sSQL.Append(") VALUES(")
		sSQL.Append(" @SundryCostTypeId")
		sSQL.Append(", @GradeId")
		sSQL.Append(", @DeletedDate")
		sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SundryCostTypeGrade] WHERE SundryCostTypeGradeId= SCOPE_IDENTITY()")

		' Create the command object
		Dim myDbCommand As DbCommand
		myDbCommand = myDb.GetSqlStringCommand(sSQL.ToString())

		Return myDbCommand
	End Function

	Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
    '
    ' Create an SQL command for Updating the database
    '
    'Declare object variables
    Dim sSQL As New StringBuilder

    ' Create the SQL command
    sSQL.Append("UPDATE [dbo].[SundryCostTypeGrade] SET ")
    sSQL.Append(SaveRecordUpdateSQLGet())

    sSQL.Append(" WHERE SundryCostTypeGradeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SundryCostTypeGrade] WHERE SundryCostTypeGradeId=@WhereId")


    ' Create the command object
    Dim myDbCommand As DbCommand
    myDbCommand = myDb.GetSqlStringCommand(sSQL.ToString())

    ' Uses OldId rather than ID, so the WHERE clause targets the row as it was loaded.
    myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

    CreateUpdateDbCommand = myDbCommand
  End Function
	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
		' Create parameters for the database command
		myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, SundryCostTypeId)
		myDb.AddInParameter(myDbCommand, "GradeId", DbType.Int32, GradeId)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

    If bIsInsert Then
      ' The command is cast to SqlCommand so the stamp parameter can take SqlDbType.Binary with a
      ' fixed size; the cast needs a SQL Server command object.
      Dim concur = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
      concur.Direction = ParameterDirection.Output
    Else
      Dim concur = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
      concur.Direction = ParameterDirection.InputOutput
      concur.Value = ConcurTimeStamp
    End If

    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

  End Sub

	''' <summary>
	''' A SundryCostTypeId of 0 or the unset -1 counts as unspecified. For GradeId only 0 does, because
	''' -1 is the seeded N/A grade. No database lookup happens here. The stamp is checked in
	''' ValidateRecordUsingDatabase.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim errors As New List(Of IValidateRecordResult)

		If SundryCostTypeId = 0 OrElse SundryCostTypeId = -1 Then
			errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Sundry Cost Type must be specified."))
		End If
		If GradeId = 0 Then
			errors.Add(New ValidateRecordResult("GradeId", "Grade must be specified."))
		End If
		Return errors
	End Function

	''' <summary>
	''' A derived class can override this to add further database checks to the same error list that
	''' ValidateRecord started.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If
  End Sub

  ''' <summary>
  ''' Checks the stamp against the row keyed by OldId, not ID, so a cloned or new record asks about
  ''' key 0. The base overload makes the decision from the filter.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    Dim fldName As String = "ConcurTimeStamp"
    If fldName.Length = 0 Then Return True

    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()

      .Id() = CInt(OldId)
      .ConcurTimeStamp() = ConcurTimeStamp
	  End With

    Return IsTimeStampCurrent(filterArgs)
  End Function

	''' <summary>
	''' Mobile clients delegate and pass the EnforceDelete flag. Otherwise a value equal to Integer
	''' 0 aborts first. Then the record is loaded into this object, replacing its current row, and
	''' DeleteRecordOK runs with ignoreWarnings True whatever the caller passed. DeleteChildren
	''' follows, and only then is the delete command issued for the key.
	''' </summary>
	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		If value.Equals(0) Then
			Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Abort, "Unable to delete " & Me.ClassNameAsWords & " & record where SundryCostTypeGradeId has not been specified.")
		End If
    'REST Calls here
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.AndroidClient, ISystemArguments.ClientTypeIndex.iOSClient

        Dim mthdResults As New MethodResult
        If mSysArgs.DalvaVanProvider.DeleteRecord(CType(Me, IDataObject), value, ignoreWarnings, EnforceDelete, mthdResults.ErrorMessage) Then
          If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction._DELETED, value)
          mthdResults.Result = IMethodResult.MethodResultStatus.Success
        Else
          mthdResults.Result = IMethodResult.MethodResultStatus.Fail
        End If

        Return mthdResults
    End Select

		'To safe guard against deletion of records that no longer exist
		Try
			Dim mthdResult As IMethodResult = OpenRecord(value)

			'If the DeletedDate has a value then the record is already deleted.
			'Deleting a deleted record may cause an error.
			If mthdResult.Result = 1 AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Success)
			End If

			' Any OpenRecord result other than 1 is handed back unchanged.
			If mthdResult.Result <> 1 Then Return mthdResult


			mthdResult = DeleteRecordOK(value, True)
			If mthdResult.Result <> IMethodResult.MethodResultStatus.Success Then Return mthdResult

			mthdResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

			If mthdResult.Result <> 1 Then Return mthdResult

      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()


        ' The Id setter converts value to Integer.
        .Id() = value

        Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
          Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        RecordIsDeleted = True 'Radically reset that means that nothing can talk to the data object anymore - I'm in limbo just waiting to be removed from the collection.
        DeleteRecordAudit()
      End With

      If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction._DELETED, value)
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		Catch Ex As Exception
			' SQL Server error number 547 becomes a message from
			' CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other exception gets
			' the generic text with the exception attached.
			If TypeOf(Ex) Is SqlException AndAlso CType(Ex, SqlException).Number = 547 Then
				Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(Ex.Message), Ex)
			Else
				Return New MethodResult("Error Deleting 'Sundry Cost Type Grade' Record: " & Ex.Message, Ex)
			End If

		End Try

	End Function

	''' <summary>
	''' Mobile clients fill ErrorMessage and WarningMessage through the provider and get Success or
	''' Abort. On the local path results is a new object, so its messages start empty and the method
	''' returns Success, either at once when ignoreWarnings is True or after the message checks.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    Dim results As New MethodResult(IMethodResult.MethodResultStatus.Abort)
    'REST Calls here
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.AndroidClient, ISystemArguments.ClientTypeIndex.iOSClient

        If mSysArgs.DalvaVanProvider.DeleteRecordOK(CType(Me, IDataObject), value, results.ErrorMessage, results.WarningMessage, ignoreWarnings) Then
          results.Result = IMethodResult.MethodResultStatus.Success
        Else
          results.Result = IMethodResult.MethodResultStatus.Abort
        End If

        Return results
    End Select

    Dim tableWords As String = ClassNameAsWords

    'Check for any error generated by child classes inherited from this one
    If Len(results.ErrorMessage) > 0 Then Return results

    ' See if we are going to check for warnings
    If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    ' Check whether any warning was generated by custom logic in a child class
    If Len(results.WarningMessage) > 0 Then Return results

    results.Result = IMethodResult.MethodResultStatus.Success
    Return results
  End Function

	''' <summary>
	''' Passes the base overload a new instance built from mSysArgs alone, without this object's
	''' mDbTransaction.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    Return DeleteRecordsByIds(New [SundryCostTypeGrade](Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  ''' <summary>
  ''' Uses a new FilterArguments, which still carries the default DeletedDate parameter from its
  ''' constructor. It neither broadcasts events nor ignores warnings.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  ''' <summary>
  ''' No child rows are deleted for this class. DeleteRecord still calls this and goes on only when
  ''' the result is 1.
  ''' </summary>
  Protected Overloads Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
    Try
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Sundry Cost Type Grade", ex)
    End Try
  End Function

#Region "Create code for delete by parent relationship(s)"

  ''' <summary>
  ''' When EnforceDelete is set, ClearFilterParameters runs on the new filter before the caller adds
  ''' its key. Otherwise the default DeletedDate parameter from the constructor stays in place.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterArgs As New FilterArguments
    If Me.EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If
    Return filterArgs
  End Function

	''' <summary>
	''' Deletes through the base filter delete every row that matches this SundryCostTypeId, plus
	''' the default DeletedDate parameter unless EnforceDelete is set.
	''' </summary>
	Public Function DeleteRecordsBySundryCostTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.SundryCostTypeId() = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

	''' <summary>
	''' Same as the SundryCostTypeId delete, keyed on GradeId.
	''' </summary>
	Public Function DeleteRecordsByGradeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.GradeId() = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

#End Region


  ''' <summary>
  ''' ReActivate a Deleted Record
  ''' </summary>
  ''' <remarks>Sub added by template</remarks>
  Public Overrides Sub ReActivateRecord(value As Object)
    'If there is no DeletedDate field then there is no need to do this. - You can't reactivate a record that's not deleted.
    Dim fldName As String = "DeletedDate"
    If fldName.Length = 0 Then
      Exit Sub
    Else
      ' A separate instance is opened and saved, so this object's own row, flags and stamp are
      ' left as they were.
      Dim dat As New SundryCostTypeGrade(Me.mSysArgs, Me.mDbTransaction)
      Dim results As IMethodResult = dat.OpenRecord(value)
      If results.Result <> IMethodResult.MethodResultStatus.Success Then
        Throw New ApplicationException(results.ErrorMessage)
      End If
      ' The value passed to ReActivateChildRecords is one minute before the recorded deletion; for
      ' example, a deletion at 10:30 gives 10:29.
      Dim originalDeletedDate As Date = dat.DeletedDate.AddMinutes(-1)
      ' Assigning EmptyDateValue through the setter also clears RecordIsDeleted on that instance
      ' before the save.
      dat.DeletedDate = Constants.EmptyDateValue
      results = dat.SaveRecord()
      If results.Result <> IMethodResult.MethodResultStatus.Success Then
        Throw New ApplicationException(results.ErrorMessage)
      End If
      Me.ReActivateChildRecords(value, originalDeletedDate)
    End If
  End Sub

  ''' <summary>
  ''' This class has no child records to reactivate.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
  End Sub

  ''' <summary>
  ''' Passes a new FilterArguments, so the default DeletedDate parameter from its constructor
  ''' applies.
  ''' </summary>
  Public Function SundryCostTypeGrades() As IQueryable(Of SundryCostTypeGrade)
    Return SundryCostTypeGrades(New FilterArguments)
  End Function

	''' <summary>
	''' Loads all six columns and turns each row into its own SundryCostTypeGrade through
	''' OpenRecordByDataRow, sharing this object's arguments and transaction. The result is an
	''' IQueryable over an in-memory array, so any further LINQ runs on the array and not in SQL.
	''' </summary>
	Private Function SundryCostTypeGrades(ByVal filterArgs As IFilterArguments) As IQueryable(Of SundryCostTypeGrade)
		Dim lst As New List(Of SundryCostTypeGrade)
		Dim sundryCostTypeGradeDat As SundryCostTypeGrade

		'Declare other variables
		Dim dTable As DataTable
		Dim sql As String = "SELECT  SundryCostTypeGradeId, SundryCostTypeId, GradeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SundryCostTypeGrade]"
		Dim orderBySQL As String = String.Empty

    'Set a database command and execute the SQL and create the collection

    Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySQL)
      dTable = Data.ExecuteDataTable(Me.mSysArgs, mDbTransaction, myDbCommand)
    End Using

    'Loop through all the records that match the filterArgs filter
		For Each row As DataRow In dTable.Rows
			' Create a new object and populate it
			sundryCostTypeGradeDat = New SundryCostTypeGrade(Me.mSysArgs, Me.mDbTransaction)
			sundryCostTypeGradeDat.OpenRecordByDataRow(row)
			lst.Add(sundryCostTypeGradeDat) 'Add the Entity from the current record to the collection
		Next 'Finished, all records are in the collection
		Return lst.ToArray.AsQueryable()
	End Function
  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' Mobile clients get the provider's table. Only an empty OptionalStringArgument is supported,
  ''' and anything else throws SystemException. The SQL is LIST_SQL with a WHERE built from the
  ''' filter, ordered by SundryCostTypeId.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Dim list_sql As String
    Dim list_sql_Where As String
    Dim list_sql_OrderBy As String
    Dim list_sql_GroupBy As String
    'REST CALLS HERE
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.AndroidClient, ISystemArguments.ClientTypeIndex.iOSClient
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(CType(Me, IDataObject), filterArgs)
    End Select

    Select Case filterArgs.OptionalStringArgument
      Case ""
        ' The local list_sql is the constant's name in another case, so the constant is named by its class.
        list_sql = SundryCostTypeGrade.LIST_SQL
        list_sql_OrderBy = LIST_SQL_ORDER_BY
        list_sql_GroupBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    list_sql_Where = Data.CreateWhereFromArrayList(filterArgs)
    Using myDbCommand As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, list_sql, list_sql_Where, list_sql_OrderBy, list_sql_GroupBy)
      Return Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
    End Using
  End Function

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function
  ''' <summary>
  ''' The LEFT OUTER JOIN keeps rows whose SundryCostTypeId has no SundryCostType row, showing a
  ''' null description, and the list is sorted by description. Only an empty OptionalStringArgument
  ''' is supported.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    Dim sqlSort As String = ""
    Dim sql As String
    Dim sqlGroupBy As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        sqlGroupBy = ""
        sqlSort = ""
        sql = "SELECT  [dbo].[SundryCostTypeGrade].SundryCostTypeGradeId As [ID], [dbo].[SundryCostType].SundryCostTypeDescription AS [Sundry Cost Type] FROM [dbo].[SundryCostTypeGrade]  LEFT OUTER JOIN [dbo].[SundryCostType] ON [dbo].[SundryCostTypeGrade].SundryCostTypeId = [dbo].[SundryCostType].SundryCostTypeId"
        sqlSort = " ORDER BY dbo.SundryCostType.SundryCostTypeDescription ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    Dim listSQL_Where = Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, sql, listSQL_Where, sqlSort, sqlGroupBy)
  End Function
  ''' <summary>
  ''' Starts from an empty name array, lets the base GetMappedFieldNames map it, and asks
  ''' Data.IsRecordUniqueInDataTable whether row is unique within datTable on those names.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
    Dim FetchListFieldNames As String() = {}
    FetchListFieldNames = MyBase.GetMappedFieldNames(FetchListFieldNames)
    Return Data.IsRecordUniqueInDataTable(datTable, row, FetchListFieldNames)
  End Function
  Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
    Dim orderBySQL As String = String.Empty
    Return FetchList(filterArgs, orderBySQL)
  End Function
  ''' <summary>
  ''' A missing filter becomes a new FilterArguments with its default DeletedDate parameter. Unlike
  ''' the combo list, the INNER JOINs drop rows whose SundryCostType or Grade row is missing. No
  ''' ordering is added here, so the caller's orderBySql is the only sort.
  ''' </summary>
  Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
    If filterArgs Is Nothing Then filterArgs = New FilterArguments
    Dim sql As String
    Dim listSQL_OrderBy As String
    Dim listSQL_Where As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        sql = "SELECT [dbo].[SundryCostTypeGrade].SundryCostTypeGradeId AS [ID], [dbo].[SundryCostType].SundryCostTypeId, [dbo].[SundryCostType].SundryCostTypeDescription AS [Sundry Cost Type], [dbo].[Grade].GradeId, [dbo].[Grade].GradeDescription AS [Grade], [dbo].[SundryCostTypeGrade].DeletedDate AS [Deleted Date], [dbo].[SundryCostTypeGrade].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[SundryCostTypeGrade]  INNER JOIN dbo.[SundryCostType] ON [dbo].[SundryCostTypeGrade].[SundryCostTypeId] = dbo.[SundryCostType].[SundryCostTypeId] INNER JOIN dbo.[Grade] ON [dbo].[SundryCostTypeGrade].[GradeId] = dbo.[Grade].[GradeId]"
        listSQL_OrderBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    listSQL_Where = Data.CreateWhereFromArrayList(filterArgs)

    Return FetchList(filterArgs, sql, listSQL_Where, orderBySql, listSQL_OrderBy)
  End Function

  ''' <summary>
  ''' Mobile clients delegate. On any other client every fetchName throws SystemException, because
  ''' no named data sets are defined here.
  ''' </summary>
  Public Overrides Function FetchDataSet(fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.AndroidClient, ISystemArguments.ClientTypeIndex.iOSClient
        Return mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, IDataObject), fetchName, filterArgs)
    End Select
    Select Case fetchName
      Case Else
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Select
  End Function

  ''' <summary>
  ''' Mobile clients delegate. Otherwise every methodName returns False and writes the
  ''' unsupported-name message into errmsg.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.AndroidClient, ISystemArguments.ClientTypeIndex.iOSClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), methodName, szData, errmsg)
    End Select
    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function

  ''' <summary>
  ''' Same pattern for the DataSet overload: mobile clients delegate, and any other fetchName
  ''' returns False with a message.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.AndroidClient, ISystemArguments.ClientTypeIndex.iOSClient
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), fetchName, dsData, errMsg)
    End Select
    Select Case fetchName
      Case Else
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function

  ''' <summary>
  ''' Passes Nothing as the filter, whereas SundryCostTypeGrades() passes a new FilterArguments that
  ''' carries the default DeletedDate parameter.
  ''' </summary>
  Public Function ListAsSundryCostTypeGrades() As List(Of SundryCostTypeGrade)
    Return ListAsSundryCostTypeGrades(Nothing)
  End Function

	''' <summary>
	''' Loads rows the same way as SundryCostTypeGrades(filterArgs) but returns the List itself.
	''' </summary>
	Private Function ListAsSundryCostTypeGrades(ByVal filterArgs As IFilterArguments) As List(Of SundryCostTypeGrade)
		Dim sundryCostTypeGradeDat As SundryCostTypeGrade
		Dim sundryCostTypeGradeList As New List(Of SundryCostTypeGrade)
		Dim dTable As DataTable

		'Declare other variables
		Dim sql As String = "SELECT  SundryCostTypeGradeId, SundryCostTypeId, GradeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SundryCostTypeGrade]"
		Dim orderBySQL As String = String.Empty

    'Set a database command and execute the SQL and create the collection

    Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBySQL)
      dTable = Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
    End Using

    'Loop through all the records that match the filterArgs filter
		For Each row As DataRow In dTable.Rows
			' Create a new object and populate it
			sundryCostTypeGradeDat = New SundryCostTypeGrade(Me.mSysArgs, Me.mDbTransaction)
			sundryCostTypeGradeDat.OpenRecordByDataRow(row)
			sundryCostTypeGradeList.Add(sundryCostTypeGradeDat) 'Add the Entity from the current record to the collection
		Next 'Finished, all records are in the collection
		Return sundryCostTypeGradeList
	End Function

	''' <summary>
	''' Filters by cost type and keeps rows whose DeletedDate is on or after deletedDate. The table,
	''' list, combo and count methods below that take a key pair it with this same DeletedDate &gt;=
	''' condition.
	''' </summary>
	Public Function SundryCostTypeGradesBySundryCostTypeId(value As Integer, deletedDate As Date) As IQueryable(Of SundryCostTypeGrade)
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .DeletedDate(">=") = deletedDate
      .SundryCostTypeId() = value
    End With
    Return SundryCostTypeGrades(filterArgs)
  End Function

	Public Function ListAsDataTableBySundryCostTypeId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .DeletedDate(">=") = deletedDate
      .SundryCostTypeId() = value
    End With
    Return ListAsDataTable(filterArgs)
  End Function

	Public Function ListAsSundryCostTypeGradesBySundryCostTypeId(value As Integer, deletedDate As Date) As List(Of SundryCostTypeGrade)
    Dim filterArgs = New FilterArguments
    With filterArgs
      .DeletedDate(">=") = deletedDate
      .SundryCostTypeId() = value
    End With
    Return ListAsSundryCostTypeGrades(filterArgs)
  End Function

  Public Function FetchListForComboControlBySundryCostTypeId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs = New FilterArguments
    With filterArgs
      .DeletedDate(">=") = deletedDate
      .SundryCostTypeId() = value
    End With
    Return FetchListForComboControl(filterArgs)
  End Function

	Public Function SundryCostTypeGradesByGradeId(value As Integer, deletedDate As Date) As IQueryable(Of SundryCostTypeGrade)
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .DeletedDate(">=") = deletedDate
      .GradeId() = value
    End With
    Return SundryCostTypeGrades(filterArgs)
  End Function

	Public Function ListAsDataTableByGradeId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .DeletedDate(">=") = deletedDate
      .GradeId() = value
    End With
    Return ListAsDataTable(filterArgs)
  End Function

	Public Function ListAsSundryCostTypeGradesByGradeId(value As Integer, deletedDate As Date) As List(Of SundryCostTypeGrade)
    Dim filterArgs = New FilterArguments
    With filterArgs
      .DeletedDate(">=") = deletedDate
      .GradeId() = value
    End With
    Return ListAsSundryCostTypeGrades(filterArgs)
  End Function

  Public Function FetchListForComboControlByGradeId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs = New FilterArguments
    With filterArgs
      .DeletedDate(">=") = deletedDate
      .GradeId() = value
    End With
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' DeletedDate &gt;= value is the only filter set here, and the matching table, list, combo and
  ''' count methods use the same condition.
  ''' </summary>
  Public Function SundryCostTypeGradesByDeletedDate(value As Date) As IQueryable(Of SundryCostTypeGrade)
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .DeletedDate(">=") = value
    End With
    Return SundryCostTypeGrades(filterArgs)
  End Function

	Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .DeletedDate(">=") = value
    End With
    Return ListAsDataTable(filterArgs)
  End Function

	Public Function ListAsSundryCostTypeGradesByDeletedDate(value As Date) As List(Of SundryCostTypeGrade)
    Dim filterArgs = New FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
    End With
    Return ListAsSundryCostTypeGrades(filterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
    Dim filterArgs = New FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
    End With
    Return FetchListForComboControl(filterArgs)
  End Function

  ''' <summary>
  ''' Counts with the base RecordCount, using the same key and DeletedDate &gt;= filter as the list
  ''' methods.
  ''' </summary>
  Public Function RecordCountBySundryCostTypeId(ByVal value As Integer, deletedDate As Date) As Integer
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .DeletedDate(">=") = deletedDate
      .SundryCostTypeId() = value
    End With
    Return MyBase.RecordCount(filterArgs)
  End Function

  Public Function RecordCountByGradeId(ByVal value As Integer, deletedDate As Date) As Integer
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .DeletedDate(">=") = deletedDate
      .GradeId() = value
    End With
    Return MyBase.RecordCount(filterArgs)
  End Function

  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .DeletedDate(">=") = value
    End With
    Return MyBase.RecordCount(filterArgs)
  End Function


  ''' <summary>
  ''' Each constructor passes its arguments to the matching base constructor. The no-argument and
  ''' single-argument forms leave the missing system arguments or transaction to the base class.
  ''' </summary>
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
  ''' Runs the base setup first, then sets the display name used in messages and UsesDeletedDate =
  ''' True.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    'Set new object defaults
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True

  End Sub

#End Region ' Internal Subs and Functions

#Region "Record Data Functions"
  ''' <summary>
  ''' The same column list as FieldNames.OpenRecordSelect.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  SundryCostTypeGradeId, SundryCostTypeId, GradeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SundryCostTypeGrade]"
  End Function

	''' <summary>
	''' The getter copies mDataRow into a dictionary through Data.DataRowToRecordData. The setter
	''' calls NewData when there is no row, copies the dictionary in, then derives state from the
	''' loaded values: OldId takes the key, mbIsNew is True only when the key is 0, and
	''' RecordIsDeleted is True unless DeletedDate equals EmptyDateValue. A key of 7 therefore makes
	''' the next SaveRecord an update of row 7.
	''' </summary>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(value As Dictionary(Of Object, Object))
			If mDataRow Is Nothing Then
				NewData()
			End If
			Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID
			mbIsNew = (CInt(mDataRow("SundryCostTypeGradeId")) = 0)
			RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
		End Set
	End Property
#End Region

#Region "Code to create a datatable"
	''' <summary>
	''' Defines the in-memory columns and their defaults: key 0, both foreign keys -1, DeletedDate
	''' EmptyDateValue, CreatedDateTime with no default, and the stamp Nothing. These defaults are
	''' what the ID getter's 0, the -1 checks in the SundryCostType and Grade getters, and
	''' ValidateRecord's SundryCostTypeId check rely on.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		'Initialise the datatable for the object
		mDataTable = New DataTable
		With mDataTable
			Dim col As DataColumn

			col = New DataColumn("SundryCostTypeGradeId", GetType(System.Int32))
			col.DefaultValue = 0
			.Columns.Add(col)
			col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
			col.DefaultValue = -1
			.Columns.Add(col)
			col = New DataColumn("GradeId", GetType(System.Int32))
			col.DefaultValue = -1
			.Columns.Add(col)
			col = New DataColumn("DeletedDate", GetType(System.DateTime))
			col.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(col)

			col = New DataColumn("CreatedDateTime", GetType(System.DateTime))
			.Columns.Add(col)

			col = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
			col.DefaultValue = Nothing
			.Columns.Add(col)
		End With
	End Sub

	''' <summary>
	''' Column-name constants. Id and SundryCostTypeGradeId both name the key, and ToArray lists
	''' each column once, in table order, for GetFieldNames and InitDataRow.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "SundryCostTypeGradeId"
		Public Const SundryCostTypeGradeId As String = "SundryCostTypeGradeId"
		Public Const SundryCostTypeId As String = "SundryCostTypeId"
		Public Const GradeId As String = "GradeId"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

    'SQL commands
    Public Const OpenRecordSelect As String = "SELECT  SundryCostTypeGradeId, SundryCostTypeId, GradeId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SundryCostTypeGrade]"

		Public Shared Function ToArray() As String()
			Return New String() {SundryCostTypeGradeId, SundryCostTypeId, GradeId, DeletedDate, CreatedDateTime, ConcurTimeStamp}
		End Function
	End Class
#End Region
End Class
