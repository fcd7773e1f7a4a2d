' Holds one row of [Core].[OutputSubscription] in mDataRow and exposes its columns as typed
' properties, with lazily loaded lookup objects for each foreign key. Every read, count and delete
' is driven by the nested FilterArguments, whose properties become WHERE parameters keyed by table
' and column. Saving runs ValidateRecord, then a database duplicate and ConcurTimeStamp check,
' then a parameterised INSERT or UPDATE that reads back the new id and timestamp. OldId and
' mbIsNew must follow each save so the next UPDATE targets the right row. For Service and
' WebService clients, save, delete, list and generic operations are handed to
' mSysArgs.DalvaVanProvider instead of running SQL here.
#Region "Imports"

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common

#End Region

<DataContractAttribute>
Partial Public Class OutputSubscription
	Inherits BaseBusinessClass
	''' <summary>
	''' Set by the subscription wizard: the subscription is not chosen yet, so ValidateRecord does not require it.
	''' </summary>
	Public Property ValidateForWizard As Boolean
    ''' <summary>
    ''' Caches behind the read-only properties of the same names. Each is created on first access
    ''' with this object's mSysArgs and mDbTransaction. It is reopened whenever its ID no longer
    ''' equals the matching foreign key column.
    ''' </summary>
    Private mDataFormat As CriteriaMethod
    Private mDeliveryFormat As DeliveryFormat
    Private mDeliveryMethod As DeliveryMethod
    Private mDeliveryStatus As DeliveryStatus
    Private mFTPAccess As FtpAccess
    Private mReportCriteriaControlFilterArgument As ReportCriteriaControlFilterArgument
    Private mSubscription As Subscription
#Region "Class Constants"
	Public Const ClassNameToText As String = "Output Subscription"
	''' <summary>
	''' Every FilterArguments entry and the SQL text in this class are keyed to this table name.
	''' </summary>
	Public Const TABLE_NAME As String = "[Core].[OutputSubscription]"
	''' <summary>
	''' Also used as the literal SubscriptionId column name for the row, parameters, INSERT column
	''' list and filters, so changing its value renames that column everywhere it is used.
	''' </summary>
	Public Const DISPLAY_FIELDNAME As String = "SubscriptionId"
	''' <summary>
	''' Column captions are aliased for grid display. ListAsDataTable appends a WHERE built from the
	''' filter and then LIST_SQL_ORDER_BY.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT OutputSubscriptionId, SubscriptionId AS [Subscription Id], DeliveryMethodId AS [Delivery Method Id], DataFormatId AS [Data Format Id], DeliveryFormatId AS [Delivery Format Id], FilenameFormat AS [Filename Format], CustomCriteria AS [Custom Criteria], DeliveryPath AS [Delivery Path], EmailAddress AS [Email Address], SubscriberQuery AS [Subscriber Query], DeliveryStatusId AS [Delivery Status Id], ReportCriteriaControlFilterArgumentID AS [Report Criteria Control Filter Argument ID], SubscriberColumnEmailAddress AS [Subscriber Column Email Address], SubscriberFilterMatchData AS [Subscriber Filter Match Data], FTPAccessId AS [FTP Access Id] FROM [Core].[OutputSubscription]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SubscriptionId"
#End Region

	''' <summary>
	''' Hands the base this class's FilterArguments, so generic callers get the typed filter
	''' properties and the constructor's default DeletedDate parameter.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

		Return New FilterArguments()
	End Function
	'*************************************************************

	Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

		' Maps a property name to the column a filter expression should use. "ID" maps to the
		' primary key, and each other listed name maps to the identically named column. Any
		' unlisted member, such as the lazily loaded lookup properties, raises
		' NotSupportedException, so a new column needs a case here before it can be filtered on.
		Select Case m.Name
			Case "ID"
				Return "OutputSubscriptionId"
			Case DISPLAY_FIELDNAME
				Return DISPLAY_FIELDNAME
			Case "DeliveryMethodId"
				Return "DeliveryMethodId"
			Case "DataFormatId"
				Return "DataFormatId"
			Case "DeliveryFormatId"
				Return "DeliveryFormatId"
			Case "FilenameFormat"
				Return "FilenameFormat"
			Case "CustomCriteria"
				Return "CustomCriteria"
			Case "DeliveryPath"
				Return "DeliveryPath"
			Case "EmailAddress"
				Return "EmailAddress"
			Case "SubscriberQuery"
				Return "SubscriberQuery"
			Case "DeliveryStatusId"
				Return "DeliveryStatusId"
			Case "ReportCriteriaControlFilterArgumentID"
				Return "ReportCriteriaControlFilterArgumentID"
			Case "SubscriberColumnEmailAddress"
				Return "SubscriberColumnEmailAddress"
			Case "DeletedDate"
				Return "DeletedDate"
			Case "SubscriberFilterMatchData"
				Return "SubscriberFilterMatchData"
			Case "CreatedDateTime"
				Return "CreatedDateTime"
			Case "FTPAccessId"
				Return "FTPAccessId"
			Case "ConcurTimeStamp"
				Return "ConcurTimeStamp"
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select

	End Function

	'*************************************************************

	Public Overrides ReadOnly Property GenericUIEnabled As Boolean
		Get
			Return False
		End Get
	End Property


	'***********************************************************************

	Public Overrides Function ToString() As String
		' Goes through UniqueDescription, which opens the linked Subscription and possibly the
		' criteria record. A ToString call can therefore query the database and throw
		' ApplicationException when a linked record cannot be opened.
		Return UniqueDescription
	End Function


	Public Overrides ReadOnly Property FindMember As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

	'*************************************************************

	Public Overrides ReadOnly Property PrimaryKeyFieldName As String
		Get
			Return "OutputSubscriptionId"
		End Get
	End Property

	Public Overrides ReadOnly Property ValueMember As String
		Get
			Return "OutputSubscriptionId"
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

	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property

	Public Overrides Property ID() As Object
		Get

			' A DBNull key is reported as 0, the same value the column default and Clone give an
			' unsaved row. OpenRecord and DeleteRecord both refuse 0.
			If IsDBNull(mDataRow("OutputSubscriptionId")) Then 'New record
				ID = 0
			Else
				ID = mDataRow("OutputSubscriptionId")
			End If
		End Get
		Set(ByVal Value As Object)
			' Nothing and DBNull are both stored as DBNull, which the getter turns back into 0.
			If Value Is Nothing Then
				mDataRow("OutputSubscriptionId") = DBNull.Value
			ElseIf IsDBNull(Value) Then
				mDataRow("OutputSubscriptionId") = DBNull.Value
			Else
				mDataRow("OutputSubscriptionId") = Value
			End If
		End Set
	End Property

	'*********************************************************

	<DisplayName("Subscription")>
	<RadPropertyKey("[Core].[OutputSubscription]", "SubscriptionId")>
	<UIHint("DDLSubscriptions")>
	<Required(ErrorMessage:="Subscription is required")>
	<RadListFilterAttribute(True, 0)>
	Public Property SubscriptionId() As Integer
		Get

			' The Integer getters convert the row value directly, and converting DBNull to Integer
			' throws. mDataTableInit gives every Integer column a default, so a new row holds a
			' number there.
			Return mDataRow(DISPLAY_FIELDNAME)
		End Get
		Set(ByVal Value As Integer)
			mDataRow(DISPLAY_FIELDNAME) = Value
		End Set
	End Property

	Public ReadOnly Property Subscription() As Subscription
		Get

			' The first access builds an empty record with AddNew so the ID comparison below
			' always has an object to compare.
			If mSubscription Is Nothing Then
				mSubscription = New Subscription(mSysArgs, mDbTransaction)
				mSubscription.AddNew()
			End If

			With mSubscription
				' Reopens only when the cached record's ID differs from SubscriptionId, and -1
				' gives a blank new record instead of a lookup. For example, SubscriptionId 12
				' against a cached ID of 0 calls OpenRecord(12), and a second read with the same
				' id returns the cache without a query.
				If CInt(.ID) <> SubscriptionId Then
					If SubscriptionId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(SubscriptionId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							' The cache is cleared before throwing, so the next access starts from
							' a fresh object rather than one left on the previous record.
							mSubscription = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return mSubscription
		End Get
	End Property

	<DisplayName("Delivery Method")>
	<RadPropertyKey("[Core].[OutputSubscription]", "DeliveryMethodId")>
	<UIHint("DDLDeliveryMethods")>
	<Required(ErrorMessage:="Delivery Method is required")>
	Public Property DeliveryMethodId() As Integer
		Get

			Return mDataRow("DeliveryMethodId")
		End Get
		Set(ByVal Value As Integer)
			mDataRow("DeliveryMethodId") = Value
		End Set
	End Property

	Public ReadOnly Property DeliveryMethod() As DeliveryMethod
		Get

			' Loaded and reopened by the same rule as Subscription, keyed on DeliveryMethodId. A
			' failed OpenRecord clears mDeliveryMethod and throws with the lookup's error message.
			If mDeliveryMethod Is Nothing Then
				mDeliveryMethod = New DeliveryMethod(mSysArgs, mDbTransaction)
				mDeliveryMethod.AddNew()
			End If

			With mDeliveryMethod
				If CInt(.ID) <> DeliveryMethodId Then
					If DeliveryMethodId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(DeliveryMethodId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							mDeliveryMethod = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return mDeliveryMethod
		End Get
	End Property

	<DisplayName("Data Format")>
	<RadPropertyKey("[Core].[OutputSubscription]", "DataFormatId")>
	<UIHint("DDLCriteriaMethods")>
	<Required(ErrorMessage:="Data Format is required")>
	Public Property DataFormatId() As Integer
		Get

			Return mDataRow("DataFormatId")
		End Get
		Set(ByVal Value As Integer)
			mDataRow("DataFormatId") = Value
		End Set
	End Property

	Public ReadOnly Property DataFormat() As CriteriaMethod
		Get

			' Same lazy-load rule, keyed on DataFormatId and loading a CriteriaMethod record.
			If mDataFormat Is Nothing Then
				mDataFormat = New CriteriaMethod(mSysArgs, mDbTransaction)
				mDataFormat.AddNew()
			End If

			With mDataFormat
				If CInt(.ID) <> DataFormatId Then
					If DataFormatId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(DataFormatId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							mDataFormat = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return mDataFormat
		End Get
	End Property

	<DisplayName("Delivery Format")>
	<RadPropertyKey("[Core].[OutputSubscription]", "DeliveryFormatId")>
	<UIHint("DDLDeliveryFormats")>
	<Required(ErrorMessage:="Delivery Format is required")>
	Public Property DeliveryFormatId() As Integer
		Get

			Return mDataRow("DeliveryFormatId")
		End Get
		Set(ByVal Value As Integer)
			mDataRow("DeliveryFormatId") = Value
		End Set
	End Property

	Public ReadOnly Property DeliveryFormat() As DeliveryFormat
		Get

			' Same lazy-load rule, keyed on DeliveryFormatId.
			If mDeliveryFormat Is Nothing Then
				mDeliveryFormat = New DeliveryFormat(mSysArgs, mDbTransaction)
				mDeliveryFormat.AddNew()
			End If

			With mDeliveryFormat
				If CInt(.ID) <> DeliveryFormatId Then
					If DeliveryFormatId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(DeliveryFormatId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							mDeliveryFormat = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return mDeliveryFormat
		End Get
	End Property

	<DisplayName("Filename Format")>
	<RadPropertyKey("[Core].[OutputSubscription]", "FilenameFormat")>
	<StringLength(50)>
	Public Property FilenameFormat As String
		Get

			Return mDataRow("FilenameFormat")
		End Get
		Set(ByVal Value As String)
			' String setters trim before storing, so leading and trailing blanks never reach the
			' row, the duplicate check or the database. VB's Trim returns an empty string for
			' Nothing, so Nothing is stored as "".
			mDataRow("FilenameFormat") = Trim(Value)
		End Set
	End Property

	<DisplayName("Custom Criteria")>
	<RadPropertyKey("[Core].[OutputSubscription]", "CustomCriteria")>
	<DataType(DataType.MultilineText)>
	<Required(ErrorMessage:="Custom Criteria is required")>
	Public Property CustomCriteria As String
		Get

			Return mDataRow("CustomCriteria")
		End Get
		Set(ByVal Value As String)
			mDataRow("CustomCriteria") = Trim(Value)
		End Set
	End Property

	<DisplayName("Delivery Path")>
	<RadPropertyKey("[Core].[OutputSubscription]", "DeliveryPath")>
	<StringLength(255)>
	Public Property DeliveryPath As String
		Get

			Return mDataRow("DeliveryPath")
		End Get
		Set(ByVal Value As String)
			mDataRow("DeliveryPath") = Trim(Value)
		End Set
	End Property

	<DisplayName("Email Address")>
	<RadPropertyKey("[Core].[OutputSubscription]", "EmailAddress")>
	<DataType(DataType.EmailAddress)>
	Public Property EmailAddress As String
		Get

			Return mDataRow("EmailAddress")
		End Get
		Set(ByVal Value As String)
			mDataRow("EmailAddress") = Trim(Value)
		End Set
	End Property

	<DisplayName("Subscriber Query")>
	<RadPropertyKey("[Core].[OutputSubscription]", "SubscriberQuery")>
	<DataType(DataType.MultilineText)>
	Public Property SubscriberQuery As String
		Get

			Return mDataRow("SubscriberQuery")
		End Get
		Set(ByVal Value As String)
			mDataRow("SubscriberQuery") = Trim(Value)
		End Set
	End Property

	<DisplayName("Delivery Status")>
	<RadPropertyKey("[Core].[OutputSubscription]", "DeliveryStatusId")>
	<UIHint("DDLDeliveryStatuss")>
	<Required(ErrorMessage:="Delivery Status is required")>
	<RadListFilterAttribute(True, 0)>
	Public Property DeliveryStatusId() As Integer
		Get

			Return mDataRow("DeliveryStatusId")
		End Get
		Set(ByVal Value As Integer)
			mDataRow("DeliveryStatusId") = Value
		End Set
	End Property

	Public ReadOnly Property DeliveryStatus() As DeliveryStatus
		Get

			' Same lazy-load rule, keyed on DeliveryStatusId.
			If mDeliveryStatus Is Nothing Then
				mDeliveryStatus = New DeliveryStatus(mSysArgs, mDbTransaction)
				mDeliveryStatus.AddNew()
			End If

			With mDeliveryStatus
				If CInt(.ID) <> DeliveryStatusId Then
					If DeliveryStatusId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(DeliveryStatusId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							mDeliveryStatus = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return mDeliveryStatus
		End Get
	End Property

	<DisplayName("Report Criteria Control Filter Argument")>
	<RadPropertyKey("[Core].[OutputSubscription]", "ReportCriteriaControlFilterArgumentID")>
	<UIHint("DDLReportCriteriaControlFilterArguments")>
	<Required(ErrorMessage:="Report Criteria Control Filter Argument is required")>
	Public Property ReportCriteriaControlFilterArgumentID() As Guid
		Get

			Return mDataRow("ReportCriteriaControlFilterArgumentID")
		End Get
		Set(ByVal Value As Guid)
			mDataRow("ReportCriteriaControlFilterArgumentID") = Value
		End Set
	End Property

	Public ReadOnly Property ReportCriteriaControlFilterArgument() As ReportCriteriaControlFilterArgument
		Get

			' Same pattern keyed on a Guid. Guid.Empty takes the place of -1 and gives a blank new
			' record, and the cached ID is converted with CType to Guid for the comparison.
			If mReportCriteriaControlFilterArgument Is Nothing Then
				mReportCriteriaControlFilterArgument = New ReportCriteriaControlFilterArgument(mSysArgs, mDbTransaction)
				mReportCriteriaControlFilterArgument.AddNew()
			End If

			With mReportCriteriaControlFilterArgument
				If CType(.ID, Guid) <> ReportCriteriaControlFilterArgumentID Then
					If ReportCriteriaControlFilterArgumentID = Guid.Empty Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(ReportCriteriaControlFilterArgumentID)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							mReportCriteriaControlFilterArgument = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return mReportCriteriaControlFilterArgument
		End Get
	End Property

	<DisplayName("Subscriber Column Email Address")>
	<RadPropertyKey("[Core].[OutputSubscription]", "SubscriberColumnEmailAddress")>
	<StringLength(50)>
	<Required(ErrorMessage:="Subscriber Column Email Address is required")>
	Public Property SubscriberColumnEmailAddress As String
		Get

			Return mDataRow("SubscriberColumnEmailAddress")
		End Get
		Set(ByVal Value As String)
			mDataRow("SubscriberColumnEmailAddress") = Trim(Value)
		End Set
	End Property

	<DisplayName("Deleted Date")>
	<RadPropertyKey("[Core].[OutputSubscription]", "DeletedDate")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public Property DeletedDate As Date
		Get

			Return mDataRow("DeletedDate")
		End Get
		Set(ByVal Value As Date)
			' Date.MinValue, the value of an unset Date, is normalised to
			' Constants.EmptyDateValue, the marker for a live record. RecordIsDeleted is derived
			' from the stored value, so assigning any other date marks the object deleted.
			If Value = Date.MinValue Then
				Value = Constants.EmptyDateValue
			End If

			RecordIsDeleted = Value <> Constants.EmptyDateValue
			mDataRow("DeletedDate") = Value
		End Set
	End Property

	<DisplayName("Subscriber Filter Match Data")>
	<RadPropertyKey("[Core].[OutputSubscription]", "SubscriberFilterMatchData")>
	<DataType(DataType.MultilineText)>
	<Required(ErrorMessage:="Subscriber Filter Match Data is required")>
	Public Property SubscriberFilterMatchData As String
		Get

			Return mDataRow("SubscriberFilterMatchData")
		End Get
		Set(ByVal Value As String)
			mDataRow("SubscriberFilterMatchData") = Trim(Value)
		End Set
	End Property

	<DisplayName("Created Date Time")>
	<RadPropertyKey("[Core].[OutputSubscription]", "CreatedDateTime")>
	<DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
	Public ReadOnly Property CreatedDateTime() As Date
		Get

			' CreatedDateTime has no column default, so it is DBNull until AddNew stamps it or a
			' load fills it, and DBNull is reported as Date.MinValue. The INSERT column list
			' leaves this column out, so a save does not write this value.
			If IsDBNull(mDataRow("CreatedDateTime")) Then 'New record
				CreatedDateTime = Date.MinValue
			Else
				CreatedDateTime = mDataRow("CreatedDateTime")
			End If
		End Get
	End Property

	<DisplayName("FTPAccess")>
	<RadPropertyKey("[Core].[OutputSubscription]", "FTPAccessId")>
	<UIHint("DDLFTPAccesss")>
	<Required(ErrorMessage:="FTPAccess is required")>
	<RadListFilterAttribute(True, 0)>
	Public Property FTPAccessId() As Integer
		Get

			Return mDataRow("FTPAccessId")
		End Get
		Set(ByVal Value As Integer)
			mDataRow("FTPAccessId") = Value
		End Set
	End Property

	Public ReadOnly Property FTPAccess() As FtpAccess
		Get

			' Same lazy-load rule keyed on FTPAccessId. Because -1 is also the column default, a
			' new subscription yields a blank FtpAccess record rather than a lookup.
			If mFTPAccess Is Nothing Then
				mFTPAccess = New FtpAccess(mSysArgs, mDbTransaction)
				mFTPAccess.AddNew()
			End If

			With mFTPAccess
				If .Id <> FTPAccessId Then
					If FTPAccessId = -1 Then
						.AddNew()
					Else
						Dim result As IMethodResult = .OpenRecord(FTPAccessId)
						If result.Result <> IMethodResult.MethodResultStatus.Success Then
							mFTPAccess = Nothing
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If
			End With
			Return mFTPAccess
		End Get
	End Property

	<DisplayName("Concur Time Stamp")>
	<RadPropertyKey("[Core].[OutputSubscription]", "ConcurTimeStamp")>
	<UIHint("HiddenInput")>
	Public Overrides Property ConcurTimeStamp As Byte()
		Get

			' A new row's stamp is DBNull and is returned as Nothing. After a load or save it
			' holds the stamp the UPDATE must match.
			If IsDBNull(mDataRow("ConcurTimeStamp")) Then 'New record
				Return Nothing
			Else
				Return mDataRow("ConcurTimeStamp")
			End If
		End Get
		Set(ByVal Value As Byte())
			mDataRow("ConcurTimeStamp") = Value
		End Set
	End Property

	'***********************************************************************

	Public Shared Function GetSubscriberFilterMatchDataTable(xmlData As String) As DataTable

		Try

			' Parses XML, such as the SubscriberFilterMatchData text, into a DataTable. Any
			' exception while loading yields Nothing, so callers test for Nothing instead of
			' catching.
			Dim datTable As New DataTable
			datTable.LoadXmlString(xmlData)
			Return datTable

		Catch ex As Exception

			Return Nothing

		End Try

	End Function

	'***********************************************************************

	Public Overrides Sub AddNew()

		' Resets to a fresh row: new flag, OldId 0 and not deleted, then stamps CreatedDateTime
		' from the local clock and DeletedDate with EmptyDateValue. Email delivery, PDF format and
		' NotDelivered status are set through the property setters, while the other columns keep
		' their mDataTableInit defaults, for example FTPAccessId -1.
		mbIsNew = True
		OldId = 0
		RecordIsDeleted = False
		mDataRow = CreateDataRow()
		mDataRow("CreatedDateTime") = Date.Now
		mDataRow("DeletedDate") = Constants.EmptyDateValue
		DeliveryMethodId = Constants.DeliveryMethodIndex.Email
		DeliveryFormatId = Constants.DeliveryFormatIndex.PDF
		DeliveryStatusId = Constants.DeliveryStatusIndex.NotDelivered
		ReportCriteriaControlFilterArgumentID = Guid.Empty
	End Sub


	Public Overrides Sub Clone()

		' Keeps every column value but marks the object new with key 0 and OldId 0, so the next
		' SaveRecord inserts a copy instead of updating the source row.
		mbIsNew = True
		OldId = 0
		mDataRow("OutputSubscriptionId") = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	Public Overrides Function RecordExists(Value As Object) As Boolean

		' DBNull returns False before any filter is built. Any other value is checked through a
		' filter holding only the ID after ClearFilterParameters.
		If IsDBNull(Value) Then
			Return False
		End If

		Dim filterArgs As New FilterArguments

		With filterArgs
			.ClearFilterParameters()
			.ID = Value
			RecordExists = Me.RecordExists(filterArgs)
		End With

	End Function


	Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

		' A throwaway OutputSubscription is built only to borrow its table layout for a blank row.
		' The base then copies the FieldNames columns between the given row and that blank row.
		Dim dataTable As DataTable = New OutputSubscription(mSysArgs, mDbTransaction).mDataTable
		Dim datRow As DataRow = dataTable.NewRow()
		MyBase.InitDataRow(dataRow, datRow, FieldNames.ToArray())
	End Sub

	Public Function GetIdByCode(value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray()
	End Function

	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

		' Id 0 means an unsaved record, so InvalidOperation is returned without a query. Any other
		' value becomes an ID filter. CInt throws when the value cannot be converted, for example
		' a Guid.
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.InvalidOperation, "Unable to open record where Id has not been specified.")
		Else
			Dim filterArgs As New FilterArguments
			With filterArgs
				.ClearFilterParameters()
				.ID = value
				OpenRecord = OpenRecordByFilterArguments(filterArgs)
			End With
		End If
	End Function
	'*************************************************************

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	'*************************************************************
	Public Function OpenRecordBySubscriptionIdReportCriteriaControlFilterArgumentID(subscriptionId As Integer, reportCriteriaControlFilterArgumentID As Guid) As IMethodResult

		' Opens the row for a SubscriptionId and ReportCriteriaControlFilterArgumentID pair, the
		' same two columns that ValidateRecordUsingDatabase and FetchListTestUnique treat as
		' unique together.
		Dim filterArgs As New FilterArguments

		With filterArgs
			.ClearFilterParameters()
			.SubscriptionId = subscriptionId
			.ReportCriteriaControlFilterArgumentID = reportCriteriaControlFilterArgumentID
			Return OpenRecordByFilterArguments(filterArgs)
		End With
	End Function

	'*************************************************************
	Public Function RecordExistsForSubscriptionIdReportCriteriaControlFilterArgumentID(subscriptionId As Integer, reportCriteriaControlFilterArgumentID As Guid) As Boolean

		' Boolean counterpart of the pair lookup above; no record is loaded into this object.
		Dim filterArgs As New FilterArguments

		With filterArgs
			.ClearFilterParameters()
			.SubscriptionId = subscriptionId
			.ReportCriteriaControlFilterArgumentID = reportCriteriaControlFilterArgumentID
			Return RecordExists(filterArgs)
		End With
	End Function


	Public Overrides Function SaveRecord() As IMethodResult

		Return MyBase.SaveRecord()
	End Function
	''' <summary>
	''' Service and WebService clients pass the object to DalvaVanProvider.SaveRecordData and
	''' broadcast only on success. Other clients validate, write, and read back the key and
	''' timestamp here. broadCastEvents decides whether Broadcast is raised after a successful save.
	''' </summary>
	Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

		Dim AuditType As IObjectEvents.zalbeRexAction
		Dim result As IMethodResult = New MethodResult

		' An object still flagged new is audited and broadcast as Add; otherwise it is audited and
		' broadcast as Edit.
		If mbIsNew Then
			AuditType = IObjectEvents.zalbeRexAction.Add
		Else
			AuditType = IObjectEvents.zalbeRexAction.Edit
		End If

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebService
				Dim saveResult = New MethodResult

				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, saveResult.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(AuditType, ID)
					End If
					saveResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					saveResult.Result = IMethodResult.MethodResultStatus.DatabaseError
				End If
				Return saveResult

			Case Else
				' Cleared here and set again only when the write touches no row, so callers can
				' tell a concurrency failure from other errors.
				ReOpenRequired = False
				' Field rules and the database checks for a duplicate pair and a stale stamp are
				' gathered into one list and returned together. Validation runs before the
				' HasChanges test, so an unchanged but invalid record still fails.
				Dim validationErrors As List(Of IValidateRecordResult) = ValidateRecord()
				ValidateRecordUsingDatabase(validationErrors)

				If validationErrors.Count > 0 Then
					Return New MethodResult(validationErrors)
				ElseIf HasChanges = False Then
					Return New MethodResult(IMethodResult.MethodResultStatus.Success)
				End If

				Try
					Using MyDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

						' Zero affected rows means the UPDATE found no row with OldId and the
						' loaded ConcurTimeStamp, that is, the row was saved elsewhere in between.
						' ReOpenRequired tells the caller to reload before retrying.
						If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, MyDbCommand) = 0 Then
							ReOpenRequired = True
							Return New MethodResult(IMethodResult.MethodResultStatus.RecordModifiedByOtherUser)
						End If

						If mbIsNew Then
							' Only inserts take the identity the batch returned in ReturnId;
							' updates keep their key.
							mDataRow("OutputSubscriptionId") = CInt(mDb.GetParameterValue(MyDbCommand, "ReturnId"))
						End If

						If "ConcurTimeStamp".Length > 0 Then
							' The stamp returned by the batch's SELECT replaces the old one, so
							' the next UPDATE's WHERE matches the row as it now stands.
							mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(MyDbCommand, "ConcurTimeStamp")
						End If

						' SaveRecordAudit runs while the row still holds its pending edits.
						' AcceptChanges then marks the row unchanged.
						SaveRecordAudit(AuditType)
						mDataRow.AcceptChanges()
						If broadCastEvents Then Broadcast(AuditType, ID)

						' OldId must follow the saved key because CreateUpdateDbCommand targets
						' OldId. For example, after an insert returns 42, the next save updates
						' WHERE OutputSubscriptionId = 42.
						OldId = ID
						mbIsNew = False
						result.Result = IMethodResult.MethodResultStatus.Success
					End Using
				Catch ex As Exception
					' Any exception is returned as a failed MethodResult instead of being thrown.
					' The row then keeps its pending changes and mbIsNew is left as it was.
					result = New MethodResult("Error Saving Output Subscription", ex)
				End Try

				Return result
		End Select
	End Function

	Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	''' <summary>
	''' Chooses INSERT or UPDATE by mbIsNew, then adds the shared parameter set, where bIsInsert
	''' decides the ConcurTimeStamp direction. SaveRecord passes mbIsNew as bIsInsert, so both
	''' choices agree there.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef MyDb As Database, bIsInsert As Boolean) As DbCommand

		Dim sSQL As Text.StringBuilder
		Dim MyDbCommand As DbCommand

		MyDbCommand = Nothing
		sSQL = New Text.StringBuilder

		If mbIsNew Then
			MyDbCommand = CreateInsertDbCommand(MyDb)
		Else
			MyDbCommand = CreateUpdateDbCommand(MyDb)
		End If

		SaveRecordDbCommandCreateAddParameters(MyDb, MyDbCommand, bIsInsert)
		Return MyDbCommand
	End Function

	Protected Overrides Function CreateInsertDbCommand(MyDb As Database) As DbCommand

		Dim sSQL As Text.StringBuilder
		Dim dbCommand As DbCommand

		sSQL = New Text.StringBuilder
		With sSQL
			' The insert lists every writable column except the key, CreatedDateTime and
			' ConcurTimeStamp. Each @name must match a parameter added in
			' SaveRecordDbCommandCreateAddParameters.
			.Append("INSERT INTO [Core].[OutputSubscription](")
			.Append(DISPLAY_FIELDNAME)
			.Append(", DeliveryMethodId")
			.Append(", DataFormatId")
			.Append(", DeliveryFormatId")
			.Append(", FilenameFormat")
			.Append(", CustomCriteria")
			.Append(", DeliveryPath")
			.Append(", EmailAddress")
			.Append(", SubscriberQuery")
			.Append(", DeliveryStatusId")
			.Append(", ReportCriteriaControlFilterArgumentID")
			.Append(", SubscriberColumnEmailAddress")
			.Append(", DeletedDate")
			.Append(", SubscriberFilterMatchData")
			.Append(", FTPAccessId")
			.Append(") VALUES(")
			.Append(" @SubscriptionId")
			.Append(", @DeliveryMethodId")
			.Append(", @DataFormatId")
			.Append(", @DeliveryFormatId")
			.Append(", @FilenameFormat")
			.Append(", @CustomCriteria")
			.Append(", @DeliveryPath")
			.Append(", @EmailAddress")
			.Append(", @SubscriberQuery")
			.Append(", @DeliveryStatusId")
			.Append(", @ReportCriteriaControlFilterArgumentID")
			.Append(", @SubscriberColumnEmailAddress")
			.Append(", @DeletedDate")
			.Append(", @SubscriberFilterMatchData")
			.Append(", @FTPAccessId")

			' The trailing SELECT in the same batch hands back the new identity and the stamp the
			' database assigned, through the ReturnId and ConcurTimeStamp output parameters.
			.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[OutputSubscription] WHERE OutputSubscriptionId= SCOPE_IDENTITY()")

			dbCommand = MyDb.GetSqlStringCommand(.ToString)
		End With
		Return dbCommand
	End Function

	Protected Overrides Function CreateUpdateDbCommand(MyDb As Database) As DbCommand

		Dim sSQL As Text.StringBuilder
		Dim dbCommand As DbCommand

		sSQL = New Text.StringBuilder
		With sSQL
			.Append("UPDATE [Core].[OutputSubscription] SET ")
			' The SET list comes from SaveRecordUpdateSQLGet. The WHERE uses OldId rather than the
			' row's current key and also requires the loaded stamp, so a row changed elsewhere is
			' not overwritten.
			.Append(SaveRecordUpdateSQLGet())

			.Append(" WHERE OutputSubscriptionId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

			' After the update, the same batch returns the id and the fresh stamp through the
			' output parameters, as the insert batch does.
			.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [Core].[OutputSubscription] WHERE OutputSubscriptionId=@WhereId")

			dbCommand = MyDb.GetSqlStringCommand(.ToString)
			MyDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)
		End With

		Return dbCommand
	End Function


	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef MyDb As Database, MyDbCommand As DbCommand, bIsInsert As Boolean)

		' Each in-parameter carries the current property value and must keep the name used in both
		' the INSERT text and the update SET list.
		MyDb.AddInParameter(MyDbCommand, DISPLAY_FIELDNAME, DbType.Int32, SubscriptionId)
		MyDb.AddInParameter(MyDbCommand, "DeliveryMethodId", DbType.Int32, DeliveryMethodId)
		MyDb.AddInParameter(MyDbCommand, "DataFormatId", DbType.Int32, DataFormatId)
		MyDb.AddInParameter(MyDbCommand, "DeliveryFormatId", DbType.Int32, DeliveryFormatId)
		MyDb.AddInParameter(MyDbCommand, "FilenameFormat", DbType.String, FilenameFormat)
		MyDb.AddInParameter(MyDbCommand, "CustomCriteria", DbType.String, CustomCriteria)
		MyDb.AddInParameter(MyDbCommand, "DeliveryPath", DbType.String, DeliveryPath)
		MyDb.AddInParameter(MyDbCommand, "EmailAddress", DbType.String, EmailAddress)
		MyDb.AddInParameter(MyDbCommand, "SubscriberQuery", DbType.String, SubscriberQuery)
		MyDb.AddInParameter(MyDbCommand, "DeliveryStatusId", DbType.Int32, DeliveryStatusId)
		MyDb.AddInParameter(MyDbCommand, "ReportCriteriaControlFilterArgumentID", DbType.Guid, ReportCriteriaControlFilterArgumentID)
		MyDb.AddInParameter(MyDbCommand, "SubscriberColumnEmailAddress", DbType.String, SubscriberColumnEmailAddress)
		MyDb.AddInParameter(MyDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
		MyDb.AddInParameter(MyDbCommand, "SubscriberFilterMatchData", DbType.String, SubscriberFilterMatchData)
		MyDb.AddInParameter(MyDbCommand, "FTPAccessId", DbType.Int32, FTPAccessId)

		' The cast to SqlCommand ties this to SQL Server commands. The stamp is output-only on
		' insert, where no stamp exists yet. On update it is input-output, carrying the loaded
		' stamp into the WHERE and bringing the new one back.
		With DirectCast(MyDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
			If bIsInsert Then
				.Direction = ParameterDirection.Output
			Else
				.Direction = ParameterDirection.InputOutput
				.Value = ConcurTimeStamp
			End If
		End With

		' Receives SCOPE_IDENTITY() on insert or @WhereId on update.
		MyDb.AddOutParameter(MyDbCommand, "ReturnId", DbType.Int32, 4)
	End Sub

	'* This method is tenant to management of multiple users. Verifies if trying to add duplicate record.
	'********************************************************************************************************

	Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
		' overrides need to call MyBase.ValidateRecordUsingDatabase(errors)

		If Not (SkipDbUniquesness And IsNew) Then

			' Counts other rows holding the same SubscriptionId and
			' ReportCriteriaControlFilterArgumentID. The count is skipped only for a new record
			' while SkipDbUniquesness is set. For example, saving id 7 with the pair (3, G) fails
			' when id 9 already holds (3, G).
			Dim filterArgs As New FilterArguments
			With filterArgs
				.SubscriptionId = SubscriptionId
				.ReportCriteriaControlFilterArgumentID = ReportCriteriaControlFilterArgumentID
				' Excluding the record's own key stops an existing row from counting itself. A new
				' record has key 0, which no saved row uses.
				.ID("<>") = ID
			End With
			Dim sSQL As String = "SELECT COUNT(OutputSubscriptionId) AS Tally FROM [Core].[OutputSubscription] "
			Dim count As Integer

			Using db_command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL)
				count = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, db_command, 0)
			End Using

			If count > 0 Then
				errors.Add(New ValidateRecordResult("OutputSubscriptionId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
			End If

		End If

		' The stamp check runs even when the duplicate count was skipped.
		If IsTimeStampCurrent() = False Then
			errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
		End If
	End Sub

	'**********************************************************************************************************

	Public Overrides Function IsTimeStampCurrent() As Boolean

		If "ConcurTimeStamp".Length = 0 Then 'No timestamp exists, so no version checking
			Return True
		End If

		' Compares the stamp loaded with this object against the row stored under OldId; the
		' filter overload does the lookup.
		Dim filterArgs As New FilterArguments

		With filterArgs
			.ClearFilterParameters()
			.ID = OldId
			.ConcurTimeStamp = ConcurTimeStamp
			Return IsTimeStampCurrent(filterArgs)
		End With

	End Function


	''' <summary>
	''' Service clients delegate to DalvaVanProvider.DeleteRecord with ignoreWarnings and
	''' EnforceDelete. Other clients open the record, run DeleteRecordOK and DeleteChildren, then
	''' execute the delete command. Auditing and broadcasting happen only after that command
	''' succeeds.
	''' </summary>
	Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
		' ignoreWarnings: Only respected upon service calls or WebService calls
		Dim ObjectAuditEventType As IObjectEvents.zalbeRexAction = IObjectEvents.zalbeRexAction.Deleted

		' Equals matches only a boxed Integer 0. A 0 of another numeric type passes this test and
		' is then refused by OpenRecord, which converts with CInt.
		If value.Equals(0) Then
			Return New MethodResult(IMethodResult.MethodResultStatus.InvalidOperation, "Unable to delete " & ClassNameAsWords & " & record where " & "OutputSubscriptionId" & " has not been specified.")
		End If

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebService
				Dim dltResult As New MethodResult

				If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, dltResult.ErrorMessage) Then
					If broadCastEvents Then
						Broadcast(ObjectAuditEventType, value)
					End If
					dltResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					dltResult.Result = IMethodResult.MethodResultStatus.DatabaseError
				End If
				Return dltResult

			Case Else
				Dim result As IMethodResult

				Try
					' Loading the row first gives DeletedDate and the audit current data. If the
					' record is missing, OpenRecord's failure is returned unchanged.
					result = OpenRecord(value)

					If result.Result <> IMethodResult.MethodResultStatus.Success Then
						Return result
					ElseIf DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
						Return New MethodResult(IMethodResult.MethodResultStatus.Success)
					End If

					' ignoreWarnings is passed as True here, so only an error from DeleteRecordOK
					' stops the delete.
					result = DeleteRecordOK(value, True)

					If result.Result <> IMethodResult.MethodResultStatus.Success Then
						Return result
					End If

					result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

					If result.Result <> IMethodResult.MethodResultStatus.Success Then
						Return result
					End If

					Dim filterArgs As New FilterArguments
					With filterArgs
						.ClearFilterParameters()
						.ID = value
						' Executes the command CreateDeleteDbCommand builds for an ID-only filter,
						' inside mDbTransaction.
						Using db_command As DbCommand = CreateDeleteDbCommand(filterArgs)
							Data.ExecuteNonQuery(mSysArgs, mDbTransaction, db_command)
						End Using
					End With

					RecordIsDeleted = True
					DeleteRecordAudit()

					If broadCastEvents Then Broadcast(ObjectAuditEventType, value)

					Return New MethodResult(IMethodResult.MethodResultStatus.Success)

				Catch ex As Exception

					' SQL Server error 547 is a constraint violation, usually another table still
					' referencing this row, and it gets the foreign-key message. Every other
					' exception returns its raw message.
					If TypeOf ex Is SqlClient.SqlException AndAlso DirectCast(ex, SqlClient.SqlException).Number = 547 Then ' Not specific message.
						Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
					End If

					Return New MethodResult("Error Deleting 'Output Subscription' Record: " & ex.Message, ex)
				End Try

		End Select
	End Function

	Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult ' value = OutputSubscriptionId

		' The result starts as InvalidOperation, and Service and WebService clients get status and
		' messages from the provider. For other clients no rule is checked here. An error message
		' returns the result as it stands, ignoreWarnings gives success, a warning alone returns
		' the result for the caller to confirm, and otherwise Success is set.
		Dim result As New MethodResult(IMethodResult.MethodResultStatus.InvalidOperation)

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebService

				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
					result.Result = IMethodResult.MethodResultStatus.Success
				Else
					result.Result = IMethodResult.MethodResultStatus.InvalidOperation
				End If
				Return result
		End Select

		'***********************************************************
		Dim desc As String = ClassNameAsWords

		'***********************************************************

		If Len(result.ErrorMessage) > 0 Then
			Return result
		ElseIf ignoreWarnings Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)
		ElseIf Len(result.WarningMessage) > 0 Then

			Return result
		End If

		result.Result = IMethodResult.MethodResultStatus.Success
		Return result

	End Function

	'********************************************************************************************************

	Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

		' The instance handed to the base batch delete is built from mSysArgs alone, without
		' mDbTransaction.
		Return DeleteRecordsByIds(New OutputSubscription(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	Public Overrides Function DeleteAllRecords() As IMethodResult

		' The default FilterArguments keeps its DeletedDate parameter, and both event broadcasting
		' and warning-skipping are off.
		Dim filterArgs As New FilterArguments

		' Important: Does not enforce delete
		Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function

	Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult ' value = OutputSubscriptionId

		Try

			' No child tables are handled, so success is returned. DeleteRecord still stops when
			' this reports a failure.
			Return New MethodResult(IMethodResult.MethodResultStatus.Success)

		Catch ex As Exception
			Return New MethodResult("Error deleting child records for " & "Output Subscription", ex)

		End Try

	End Function


	Private Function GetDeleteFilterArguments() As FilterArguments

		Dim args As New FilterArguments
		' Without EnforceDelete, the constructor's default DeletedDate parameter stays in the
		' filter. With it, the parameters are cleared first, so the DeleteRecordsBy methods below
		' match on their key column alone.
		If EnforceDelete Then
			args.ClearFilterParameters()
		End If
		Return args
	End Function

	Public Function DeleteRecordsBySubscriptionId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult ' SubscriptionId

		' Each DeleteRecordsBy method sets one foreign key on the filter from
		' GetDeleteFilterArguments and passes the caller's broadcast and warning flags to the base
		' batch delete. For example, DeleteRecordsBySubscriptionId(5, ...) targets every row with
		' SubscriptionId 5.
		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.SubscriptionId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByDeliveryMethodId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult ' DeliveryMethodId

		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.DeliveryMethodId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByDataFormatId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult ' DataFormatId

		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.DataFormatId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByDeliveryFormatId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult ' DeliveryFormatId

		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.DeliveryFormatId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByDeliveryStatusId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult ' DeliveryStatusId

		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.DeliveryStatusId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByReportCriteriaControlFilterArgumentID(value As Guid, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult ' ReportCriteriaControlFilterArgumentID

		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.ReportCriteriaControlFilterArgumentID = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	Public Function DeleteRecordsByFTPAccessId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult ' FTPAccessId

		Dim filterArgs = GetDeleteFilterArguments()
		filterArgs.FTPAccessId = value
		Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
	End Function

	'********************************************************************************************************

	Public Overrides Sub ReActivateRecord(value As Object)

		If "DeletedDate".Length = 0 Then
			Exit Sub
		End If

		' A separate instance does the work, so this object's row and flags are left untouched.
		Dim obj As New OutputSubscription(mSysArgs, mDbTransaction)

		Dim result As IMethodResult = obj.OpenRecord(value)
		If result.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(result.ErrorMessage)
		End If

		' The cutoff handed to the children is one minute before the parent's deletion, for
		' example 10:30 gives 10:29. It is read before DeletedDate is cleared.
		Dim originalDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)
		' Assigning EmptyDateValue also clears RecordIsDeleted through the setter. A failed save
		' throws before ReActivateChildRecords is reached.
		obj.DeletedDate = Constants.EmptyDateValue
		result = obj.SaveRecord()
		If result.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New ApplicationException(result.ErrorMessage)
		End If

		ReActivateChildRecords(value, originalDeletedDate)
	End Sub

	''' <summary>
	''' No child records are reactivated for this table.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date) ' OutputSubscriptionId

	End Sub

	'****************Return the list of subscriptions**************************

	Public Function OutputSubscriptions() As IQueryable(Of OutputSubscription)

		Return OutputSubscriptions(New FilterArguments) ' Default Filter Args
	End Function

	Private Function OutputSubscriptions(filterArgs As IFilterArguments) As IQueryable(Of OutputSubscription)
		' Selects the same columns as GetOpenRecordSelect, so OpenRecordByDataRow can fill each
		' object from one result row.
		Const SOURCE_SQL = "SELECT  " &
											"OutputSubscriptionId, " &
											"SubscriptionId, " &
											"DeliveryMethodId, " &
											"DataFormatId, " &
											"DeliveryFormatId, " &
											"FilenameFormat, " &
											"CustomCriteria, " &
											"DeliveryPath, " &
											"EmailAddress, " &
											"SubscriberQuery, " &
											"DeliveryStatusId, " &
											"ReportCriteriaControlFilterArgumentID, " &
											"SubscriberColumnEmailAddress, " &
											"DeletedDate, " &
											"SubscriberFilterMatchData, " &
											"CreatedDateTime, " &
											"FTPAccessId, " &
											"ConcurTimeStamp " &
										"FROM [Core].[OutputSubscription]"
		Const WHERE_TO_ADD = ""

		Dim myList As New List(Of OutputSubscription)
		Dim dataTable As DataTable

		Try

			Using dbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SOURCE_SQL, WHERE_TO_ADD)
				dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
			End Using

			' Each row becomes its own OutputSubscription sharing mSysArgs and mDbTransaction.
			For Each datRow As DataRow In dataTable.Rows
				Dim obj As New OutputSubscription(mSysArgs, mDbTransaction)
				obj.OpenRecordByDataRow(datRow)
				myList.Add(obj)
			Next

			' The list is filled before AsQueryable, so later LINQ operators run in memory rather
			' than in SQL.
			Return myList.ToArray.AsQueryable

		Catch ex As Exception
			Throw ex
		End Try

	End Function

	Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New FilterArguments) ' Default Filter Args
	End Function

	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
		Dim sSELECT, sORDER_BY, sGROUP_BY, sWHERE As String

		' Service clients get the provider's table. Locally, only an empty OptionalStringArgument
		' is supported, and any other value throws SystemException.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebService
				Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
		End Select
		Dim sOptionalArgument As String = filterArgs.OptionalStringArgument

		Select Case sOptionalArgument
			Case ""
				sSELECT = LIST_SQL
				sORDER_BY = LIST_SQL_ORDER_BY
				sGROUP_BY = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select


		' The WHERE is built from the filter's parameters and passed with the select, order and
		' group strings to CreateCommand.
		sWHERE = Data.CreateWhereFromArrayList(filterArgs)

		Using dbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSELECT, sWHERE, sORDER_BY, sGROUP_BY)
			Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
		End Using

	End Function


	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New FilterArguments) ' Default Filter Args
	End Function
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

		Dim sSELECT As String = ""
		Dim sORDER_BY, sGROUP_BY, sWHERE As String

		Dim sOptionalArgument As String = filterArgs.OptionalStringArgument

		Select Case sOptionalArgument
			Case ""
				sGROUP_BY = ""
				sORDER_BY = ""
				' Combo source holding the key as [ID] and the subscription name. The left join
				' keeps a row whose subscription is missing, with a null name, and the rows are
				' sorted by name.
				sSELECT = "SELECT " &
										" [Core].[OutputSubscription].OutputSubscriptionId As [ID]" &
										", [Core].[Subscription].SubscriptionName AS [Subscription]" &
										" FROM [Core].[OutputSubscription] " &
										" LEFT OUTER JOIN [Core].[Subscription] ON [Core].[OutputSubscription].SubscriptionId = [Core].[Subscription].SubscriptionId"
				sORDER_BY = " ORDER BY Core.Subscription.SubscriptionName ASC"
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		sWHERE = Data.CreateWhereFromArrayList(filterArgs)

		Return FetchListForComboControl(filterArgs, sSELECT, sWHERE, sORDER_BY, sGROUP_BY)
	End Function

	Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean ' Default for one field

		' Treats the SubscriptionId and ReportCriteriaControlFilterArgumentID pair as the key that
		' must be unique within the given table, after mapping both names to that table's columns.
		Dim uniqueFields() As String = {DISPLAY_FIELDNAME, "ReportCriteriaControlFilterArgumentID"}
		uniqueFields = GetMappedFieldNames(uniqueFields)

		Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
	End Function


	Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
		Dim orderBySQL As String = ""
		Return FetchList(filterArgs, orderBySQL)
	End Function

	Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySQL As String) As Object
		' A Nothing filter is replaced by a default one carrying the DeletedDate parameter.
		If filterArgs Is Nothing Then filterArgs = New FilterArguments

		Dim sSELECT, sGROUP_BY, sWHERE As String

		Dim sOptionalArgument As String = filterArgs.OptionalStringArgument

		Select Case sOptionalArgument
			Case ""
				' All seven lookups are inner joins, so only rows matching a record in every
				' joined table are listed. For example, an FTPAccessId with no FTPAccess row drops
				' that subscription from this list.
				sSELECT = "SELECT " &
										"[Core].[OutputSubscription].OutputSubscriptionId AS [ID]" &
										", [Core].[Subscription].SubscriptionId, [Core].[Subscription].SubscriptionName AS [Subscription]" &
										", [Core].[DeliveryMethod].DeliveryMethodId, [Core].[DeliveryMethod].DeliveryMethodDescription AS [Delivery Method]" &
										", [Core].[CriteriaMethod].CriteriaMethodId, [Core].[CriteriaMethod].CriteriaMethodName AS [Data Format]" &
										", [Core].[DeliveryFormat].DeliveryFormatId, [Core].[DeliveryFormat].DeliveryFormatDescription AS [Delivery Format]" &
										", [Core].[OutputSubscription].DeliveryPath AS [Delivery Path]" &
										", [Core].[DeliveryStatus].DeliveryStatusId, [Core].[DeliveryStatus].DeliveryStatusDescription AS [Delivery Status]" &
										", [Core].[ReportCriteriaControlFilterArgument].ReportCriteriaControlFilterArgumentID, [Core].[ReportCriteriaControlFilterArgument].CriteriaDescription AS [Report Criteria Control Filter Argument]" &
										", [Core].[OutputSubscription].SubscriberColumnEmailAddress AS [Subscriber Column Email Address]" &
										", [Core].[OutputSubscription].DeletedDate AS [Deleted Date]" &
										", [Core].[FTPAccess].FTPAccessId, [Core].[FTPAccess].FTPAddress AS [FTPAccess]" &
										", [Core].[OutputSubscription].ConcurTimeStamp AS [Concur Time Stamp]" &
								" FROM [Core].[OutputSubscription] " &
								" INNER JOIN Core.[Subscription] ON [Core].[OutputSubscription].[SubscriptionId] = Core.[Subscription].[SubscriptionId]" &
								" INNER JOIN Core.[DeliveryMethod] ON [Core].[OutputSubscription].[DeliveryMethodId] = Core.[DeliveryMethod].[DeliveryMethodId]" &
								" INNER JOIN Core.[CriteriaMethod] ON [Core].[OutputSubscription].[DataFormatId] = Core.[CriteriaMethod].[CriteriaMethodId]" &
								" INNER JOIN Core.[DeliveryFormat] ON [Core].[OutputSubscription].[DeliveryFormatId] = Core.[DeliveryFormat].[DeliveryFormatId]" &
								" INNER JOIN Core.[DeliveryStatus] ON [Core].[OutputSubscription].[DeliveryStatusId] = Core.[DeliveryStatus].[DeliveryStatusId]" &
								" INNER JOIN Core.[ReportCriteriaControlFilterArgument] ON [Core].[OutputSubscription].[ReportCriteriaControlFilterArgumentID] = Core.[ReportCriteriaControlFilterArgument].[ReportCriteriaControlFilterArgumentID]" &
								" INNER JOIN Core.[FTPAccess] ON [Core].[OutputSubscription].[FTPAccessId] = Core.[FTPAccess].[FTPAccessId]"
				sGROUP_BY = ""
			Case Else
				Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		sWHERE = Data.CreateWhereFromArrayList(filterArgs)
		' orderBySQL passes through unchanged; the one-argument overload sends an empty string.
		Return FetchList(filterArgs, sSELECT, sWHERE, orderBySQL, sGROUP_BY)
	End Function

	Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
		' Named data sets are served only through the provider. Locally, every fetchName throws
		' SystemException.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebService
				Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
			Case Else
				Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
		End Select

	End Function

	Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
		' Generic operations are forwarded to the provider. Other clients get False with errmsg
		' naming the method and type.
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebService
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
			Case Else
				errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
				Return False
		End Select
	End Function

	Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebService
				Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errmsg)
			Case Else
				errmsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
				Return False
		End Select
	End Function

	'Requery Functions Initiated from a Parent Table ---------------------------------

	Public Function ListAsOutputSubscriptions() As List(Of OutputSubscription)
		' Passes Nothing as the filter, so neither FilterArguments nor its default DeletedDate
		' parameter is supplied.
		Return ListAsOutputSubscriptions(Nothing)
	End Function

	''' <summary>
	''' Builds the same objects as OutputSubscriptions but returns the List itself.
	''' </summary>
	Private Function ListAsOutputSubscriptions(ByVal filterArgs As IFilterArguments) As List(Of OutputSubscription)
		Const SOURCE_SQL As String = "SELECT  " &
											"OutputSubscriptionId, " &
											"SubscriptionId, " &
											"DeliveryMethodId, " &
											"DataFormatId, " &
											"DeliveryFormatId, " &
											"FilenameFormat, " &
											"CustomCriteria, " &
											"DeliveryPath, " &
											"EmailAddress, " &
											"SubscriberQuery, " &
											"DeliveryStatusId, " &
											"ReportCriteriaControlFilterArgumentID, " &
											"SubscriberColumnEmailAddress, " &
											"DeletedDate, " &
											"SubscriberFilterMatchData, " &
											"CreatedDateTime, " &
											"FTPAccessId, " &
											"ConcurTimeStamp " &
											"FROM [Core].[OutputSubscription]"
		Const WHERE_TO_ADD As String = ""

		Dim myList As New List(Of OutputSubscription)
		Dim dataTable As DataTable

		Try

			Using dbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SOURCE_SQL, WHERE_TO_ADD)
				dataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
			End Using

			For Each datRow As DataRow In dataTable.Rows
				Dim obj As New OutputSubscription(mSysArgs, mDbTransaction)
				obj.OpenRecordByDataRow(datRow)
				myList.Add(obj)
			Next

			Return myList

		Catch ex As Exception
			Throw ex
		End Try
	End Function

	Public Function OutputSubscriptionsBySubscriptionId(Value As Integer, deletedDate As Date) As IQueryable(Of OutputSubscription)

		' Every By method below follows one pattern: one column plus DeletedDate on or after the
		' given date. The filter then goes to one reader: objects as IQueryable, a list DataTable,
		' a List, or the combo table.
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubscriptionId = Value
			Return OutputSubscriptions(filterArgs)
		End With

	End Function

	Public Function ListAsDataTableBySubscriptionId(value As Integer, DeletedDate As Date) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.SubscriptionId = value
			Return ListAsDataTable(filterArgs)
		End With

	End Function

	Public Function ListAsOutputSubscriptionsBySubscriptionId(value As Integer, deletedDate As Date) As List(Of OutputSubscription)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.SubscriptionId = value
			Return ListAsOutputSubscriptions(filterArgs)
		End With

	End Function


	Public Function FetchListForComboControlBySubscriptionId(value As Integer, DeletedDate As Date) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.SubscriptionId = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function


	Public Function OutputSubscriptionsByDeliveryMethodId(Value As Integer, deletedDate As Date) As IQueryable(Of OutputSubscription)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.DeliveryMethodId = Value
			Return OutputSubscriptions(filterArgs)
		End With

	End Function

	Public Function ListAsDataTableByDeliveryMethodId(value As Integer, DeletedDate As Date) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.DeliveryMethodId = value
			Return ListAsDataTable(filterArgs)
		End With

	End Function

	Public Function ListAsOutputSubscriptionsByDeliveryMethodId(value As Integer, deletedDate As Date) As List(Of OutputSubscription)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.DeliveryMethodId = value
			Return ListAsOutputSubscriptions(filterArgs)
		End With

	End Function


	Public Function FetchListForComboControlByDeliveryMethodId(value As Integer, DeletedDate As Date) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.DeliveryMethodId = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function


	Public Function OutputSubscriptionsByDataFormatId(Value As Integer, deletedDate As Date) As IQueryable(Of OutputSubscription)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.DataFormatId = Value
			Return OutputSubscriptions(filterArgs)
		End With

	End Function

	Public Function ListAsDataTableByDataFormatId(value As Integer, DeletedDate As Date) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.DataFormatId = value
			Return ListAsDataTable(filterArgs)
		End With

	End Function

	Public Function ListAsOutputSubscriptionsByDataFormatId(value As Integer, deletedDate As Date) As List(Of OutputSubscription)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.DataFormatId = value
			Return ListAsOutputSubscriptions(filterArgs)
		End With

	End Function


	Public Function FetchListForComboControlByDataFormatId(value As Integer, DeletedDate As Date) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.DataFormatId = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function


	Public Function OutputSubscriptionsByDeliveryFormatId(Value As Integer, deletedDate As Date) As IQueryable(Of OutputSubscription)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.DeliveryFormatId = Value
			Return OutputSubscriptions(filterArgs)
		End With

	End Function

	Public Function ListAsDataTableByDeliveryFormatId(value As Integer, DeletedDate As Date) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.DeliveryFormatId = value
			Return ListAsDataTable(filterArgs)
		End With

	End Function

	Public Function ListAsOutputSubscriptionsByDeliveryFormatId(value As Integer, deletedDate As Date) As List(Of OutputSubscription)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.DeliveryFormatId = value
			Return ListAsOutputSubscriptions(filterArgs)
		End With

	End Function


	Public Function FetchListForComboControlByDeliveryFormatId(value As Integer, DeletedDate As Date) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.DeliveryFormatId = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function


	Public Function OutputSubscriptionsByDeliveryStatusId(Value As Integer, deletedDate As Date) As IQueryable(Of OutputSubscription)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.DeliveryStatusId = Value
			Return OutputSubscriptions(filterArgs)
		End With

	End Function

	Public Function ListAsDataTableByDeliveryStatusId(value As Integer, DeletedDate As Date) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.DeliveryStatusId = value
			Return ListAsDataTable(filterArgs)
		End With

	End Function

	Public Function ListAsOutputSubscriptionsByDeliveryStatusId(value As Integer, deletedDate As Date) As List(Of OutputSubscription)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.DeliveryStatusId = value
			Return ListAsOutputSubscriptions(filterArgs)
		End With

	End Function


	Public Function FetchListForComboControlByDeliveryStatusId(value As Integer, DeletedDate As Date) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.DeliveryStatusId = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function


	Public Function OutputSubscriptionsByReportCriteriaControlFilterArgumentID(Value As Guid, deletedDate As Date) As IQueryable(Of OutputSubscription)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.ReportCriteriaControlFilterArgumentID = Value
			Return OutputSubscriptions(filterArgs)
		End With

	End Function

	Public Function ListAsDataTableByReportCriteriaControlFilterArgumentID(value As Guid, DeletedDate As Date) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.ReportCriteriaControlFilterArgumentID = value
			Return ListAsDataTable(filterArgs)
		End With

	End Function

	Public Function ListAsOutputSubscriptionsByReportCriteriaControlFilterArgumentID(value As Guid, deletedDate As Date) As List(Of OutputSubscription)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.ReportCriteriaControlFilterArgumentID = value
			Return ListAsOutputSubscriptions(filterArgs)
		End With

	End Function


	Public Function FetchListForComboControlByReportCriteriaControlFilterArgumentID(value As Guid, DeletedDate As Date) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.ReportCriteriaControlFilterArgumentID = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function


	''' <summary>
	''' The ByDeletedDate forms apply only the date bound.
	''' </summary>
	Public Function OutputSubscriptionsByDeletedDate(Value As Date) As IQueryable(Of OutputSubscription)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = Value
			Return OutputSubscriptions(filterArgs)
		End With

	End Function

	Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
			Return ListAsDataTable(filterArgs)
		End With

	End Function

	Public Function ListAsOutputSubscriptionsByDeletedDate(value As Date) As List(Of OutputSubscription)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
			Return ListAsOutputSubscriptions(filterArgs)
		End With

	End Function

	Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function


	Public Function OutputSubscriptionsByFTPAccessId(Value As Integer, deletedDate As Date) As IQueryable(Of OutputSubscription)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.FTPAccessId = Value
			Return OutputSubscriptions(filterArgs)
		End With

	End Function

	Public Function ListAsDataTableByFTPAccessId(value As Integer, DeletedDate As Date) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.FTPAccessId = value
			Return ListAsDataTable(filterArgs)
		End With

	End Function

	Public Function ListAsOutputSubscriptionsByFTPAccessId(value As Integer, deletedDate As Date) As List(Of OutputSubscription)

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = deletedDate
			.FTPAccessId = value
			Return ListAsOutputSubscriptions(filterArgs)
		End With

	End Function


	Public Function FetchListForComboControlByFTPAccessId(value As Integer, DeletedDate As Date) As DataTable

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.FTPAccessId = value
			Return FetchListForComboControl(filterArgs)
		End With
	End Function


	Public Function RecordCountBySubscriptionId(value As Integer, DeletedDate As Date) As Integer

		' The RecordCountBy methods use the same column and date pair as the readers above,
		' counted through RecordCount.
		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.SubscriptionId = value
			Return RecordCount(filterArgs)
		End With
	End Function


	Public Function RecordCountByDeliveryMethodId(value As Integer, DeletedDate As Date) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.DeliveryMethodId = value
			Return RecordCount(filterArgs)
		End With
	End Function


	Public Function RecordCountByDataFormatId(value As Integer, DeletedDate As Date) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.DataFormatId = value
			Return RecordCount(filterArgs)
		End With
	End Function


	Public Function RecordCountByDeliveryFormatId(value As Integer, DeletedDate As Date) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.DeliveryFormatId = value
			Return RecordCount(filterArgs)
		End With
	End Function


	Public Function RecordCountByDeliveryStatusId(value As Integer, DeletedDate As Date) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.DeliveryStatusId = value
			Return RecordCount(filterArgs)
		End With
	End Function


	Public Function RecordCountByReportCriteriaControlFilterArgumentID(value As Guid, DeletedDate As Date) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.ReportCriteriaControlFilterArgumentID = value
			Return RecordCount(filterArgs)
		End With
	End Function


	Public Function RecordCountByDeletedDate(value As Date) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = value
			Return RecordCount(filterArgs)
		End With
	End Function


	Public Function RecordCountByFTPAccessId(value As Integer, DeletedDate As Date) As Integer

		Dim filterArgs As New FilterArguments
		With filterArgs
			.DeletedDate(">=") = DeletedDate
			.FTPAccessId = value
			Return RecordCount(filterArgs)
		End With
	End Function

	''' <summary>
	''' Only the overloads taking sysArgs run NewCommon. Objects built through the other two do not
	''' get this class's ClassNameAsWords or UsesDeletedDate settings.
	''' </summary>
	Public Sub New()
		MyBase.New()

	End Sub
	Public Sub New(sysArgs As ISystemArguments)
		MyBase.New()

		NewCommon(sysArgs, Nothing)
	End Sub
	Public Sub New(transaction As DbTransaction)
		MyBase.New(transaction)

	End Sub

	Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
		MyBase.New()

		NewCommon(sysArgs, transaction)
	End Sub

	Public Function ToWords() As String

		Return ClassNameToText
	End Function

	Public Overloads Function RecordCountByFilterArguments(args As IFilterArguments) As Integer

		' Counts through SysArgs using the caller's filter and no extra WHERE text.
		Dim sSQL As String = SQL_RecordCount & TableName

		Using db_command As DbCommand = Data.CreateCommand(SysArgs, mDbTransaction, args, sSQL, String.Empty)
			RecordCountByFilterArguments = Data.ExecuteScalar(Of Integer)(SysArgs, mDbTransaction, db_command, 0)
		End Using

	End Function


	Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
		MyBase.NewCommon(sysArgs, transaction)

		' Sets the name used in error and result messages and turns on UsesDeletedDate for this
		' table.
		ClassNameAsWords = ClassNameToText
		UsesDeletedDate = True
	End Sub

	Public Overrides Function GetOpenRecordSelect() As String

		' The column order here matches FieldNames.ToArray and the other full SELECTs, so keep
		' them in step when a column is added.
		Return "SELECT  " &
										"OutputSubscriptionId, " &
										"SubscriptionId, " &
										"DeliveryMethodId, " &
										"DataFormatId, " &
										"DeliveryFormatId, " &
										"FilenameFormat, " &
										"CustomCriteria, " &
										"DeliveryPath, " &
										"EmailAddress, " &
										"SubscriberQuery, " &
										"DeliveryStatusId, " &
										"ReportCriteriaControlFilterArgumentID, " &
										"SubscriberColumnEmailAddress, " &
										"DeletedDate, " &
										"SubscriberFilterMatchData, " &
										"CreatedDateTime, " &
										"FTPAccessId, " &
										"ConcurTimeStamp " &
									"FROM [Core].[OutputSubscription]"
	End Function

	Public Overrides Property RecordData As Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(value As Dictionary(Of Object, Object))
			' A missing row is created first. After the copy, OldId, mbIsNew and RecordIsDeleted
			' are rebuilt from the incoming values. For example, a dictionary with key 0 yields a
			' new record, and one whose DeletedDate differs from EmptyDateValue yields a deleted
			' one.
			If mDataRow Is Nothing Then
				NewData()
			End If

			Data.RecordDataToDataRow(value, mDataRow)
			OldId = ID
			mbIsNew = CInt(mDataRow("OutputSubscriptionId")) = 0
			RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
		End Set
	End Property

	Protected Overrides Sub mDataTableInit()

		mDataTable = New DataTable
		With mDataTable
			' The defaults decide what a new row holds: 0 for the integer ids and "" for strings.
			' The criteria id gets Guid.Empty and DeletedDate gets EmptyDateValue. FTPAccessId
			' gets -1, which the FTPAccess property treats as no record.
			Dim datColumn As New DataColumn("OutputSubscriptionId", GetType(Integer))
			datColumn.DefaultValue = 0
			.Columns.Add(datColumn)

			datColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
			datColumn.DefaultValue = 0
			.Columns.Add(datColumn)

			datColumn = New DataColumn("DeliveryMethodId", GetType(Integer))
			datColumn.DefaultValue = 0
			.Columns.Add(datColumn)

			datColumn = New DataColumn("DataFormatId", GetType(Integer))
			datColumn.DefaultValue = 0
			.Columns.Add(datColumn)

			datColumn = New DataColumn("DeliveryFormatId", GetType(Integer))
			datColumn.DefaultValue = 0
			.Columns.Add(datColumn)

			datColumn = New DataColumn("FilenameFormat", GetType(String))
			datColumn.DefaultValue = ""
			.Columns.Add(datColumn)

			datColumn = New DataColumn("CustomCriteria", GetType(String))
			datColumn.DefaultValue = ""
			.Columns.Add(datColumn)

			datColumn = New DataColumn("DeliveryPath", GetType(String))
			datColumn.DefaultValue = ""
			.Columns.Add(datColumn)

			datColumn = New DataColumn("EmailAddress", GetType(String))
			datColumn.DefaultValue = ""
			.Columns.Add(datColumn)

			datColumn = New DataColumn("SubscriberQuery", GetType(String))
			datColumn.DefaultValue = ""
			.Columns.Add(datColumn)

			datColumn = New DataColumn("DeliveryStatusId", GetType(Integer))
			datColumn.DefaultValue = 0
			.Columns.Add(datColumn)

			datColumn = New DataColumn("ReportCriteriaControlFilterArgumentID", GetType(Guid))
			datColumn.DefaultValue = Guid.Empty
			.Columns.Add(datColumn)

			datColumn = New DataColumn("SubscriberColumnEmailAddress", GetType(String))
			datColumn.DefaultValue = ""
			.Columns.Add(datColumn)

			datColumn = New DataColumn("DeletedDate", GetType(DateTime))
			datColumn.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(datColumn)

			datColumn = New DataColumn("SubscriberFilterMatchData", GetType(String))
			datColumn.DefaultValue = ""
			.Columns.Add(datColumn)

			' No default, so CreatedDateTime stays DBNull until AddNew or a load sets it.
			datColumn = New DataColumn("CreatedDateTime", GetType(DateTime))
			.Columns.Add(datColumn)

			datColumn = New DataColumn("FTPAccessId", GetType(Integer))
			datColumn.DefaultValue = -1
			.Columns.Add(datColumn)

			' A new row's stamp holds no value and is returned as Nothing. A save fills it from
			' the database.
			datColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
			datColumn.DefaultValue = Nothing
			.Columns.Add(datColumn)

		End With
	End Sub

	Public Function OpenRecordBySubscriptionId(value As Integer) As IMethodResult ' SubscriptionId
		' A SubscriptionId of 0 is refused. Otherwise the record is matched on SubscriptionId
		' alone, not on the pair.
		If value = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.InvalidOperation, "Unable to open record where " & "subscription Id has not been specified.")
		Else
			Dim filterArgs As New FilterArguments

			With filterArgs
				.ClearFilterParameters()
				.SubscriptionId = value
				Return OpenRecordByFilterArguments(filterArgs)
			End With
		End If
	End Function


	''' <summary>
	''' Synchronises pair rows from a checklist. parentObjectTypeName says which column parentId
	''' fills, and each checked or unchecked value fills the other column. For example,
	''' "Subscription" with parentId 7, checked {G1} and unchecked {G2} makes sure (7, G1) exists
	''' and removes (7, G2). Service clients delegate to the provider.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

		' * Important: Any changes made to this method should be duplicated on the asbdbProvider and Web Service classes
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Service, ISystemArguments.ClientTypeIndex.WebService
				Dim saveResult = New MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveResult.ErrorMessage) Then
					saveResult.Result = IMethodResult.MethodResultStatus.Success
				Else
					saveResult.Result = IMethodResult.MethodResultStatus.DatabaseError
				End If
				Return saveResult

		End Select
		Dim parentId_ As Object
		Dim parentOldId_ As Object
		Dim filterArgs As New FilterArguments

		parentId_ = parentId

		Dim i As Integer
		' Each checked value gets a pair row if none exists, saved without broadcast. The first
		' failed save returns at once, leaving earlier rows saved.
		For i = 0 To checkedValues.Length - 1
			parentOldId_ = checkedValues(i)
			With filterArgs
				.ClearFilterParameters()
				' Any other parentObjectTypeName sets neither key, so the filter holds no key
				' values.
				Select Case parentObjectTypeName
					Case "Subscription"
						.SubscriptionId = parentId_
						.ReportCriteriaControlFilterArgumentID = parentOldId_
					Case "ReportCriteriaControlFilterArgument"
						.ReportCriteriaControlFilterArgumentID = parentId_
						.SubscriptionId = parentOldId_
				End Select

				If RecordExists(filterArgs) = False Then
					Me.AddNew()
					' This object is reused: AddNew replaces its row, and the new row takes both
					' keys back from the filter's "=" entries.
					Me.SubscriptionId = .SubscriptionId("=")
					Me.ReportCriteriaControlFilterArgumentID = .ReportCriteriaControlFilterArgumentID("=")
					Dim result As IMethodResult = SaveRecord(False)
					If result.Result <> IMethodResult.MethodResultStatus.Success Then
						Return result
					End If
				End If
			End With
		Next

		' Each unchecked value whose pair row exists is deleted with warnings ignored and no
		' broadcast.
		For i = 0 To unCheckedValues.Length - 1
			parentOldId_ = unCheckedValues(i)
			With filterArgs
				.ClearFilterParameters()
				Select Case parentObjectTypeName
					Case "Subscription"
						.SubscriptionId = parentId_
						.ReportCriteriaControlFilterArgumentID = parentOldId_
					Case "ReportCriteriaControlFilterArgument"
						.ReportCriteriaControlFilterArgumentID = parentId_
						.SubscriptionId = parentOldId_
				End Select
				If RecordExists(filterArgs) = True Then
					' EnforceDelete stays True on this object after the method returns.
					Me.EnforceDelete = True
					Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
					If result.Result <> IMethodResult.MethodResultStatus.Success Then
						Return result
					End If
				End If
			End With
		Next

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	End Function

	Public Function ListAsOutputSubscriptionsByRadProcessID(radProcessID As Guid) As List(Of OutputSubscription)

		Dim myList As New List(Of OutputSubscription)
		Dim obj As OutputSubscription
		' Lists output subscriptions whose parent Subscription has the given RadProcessID and an
		' EmptyDateValue DeletedDate. The output subscription's own DeletedDate is not filtered.
		Dim sSQL As String = "SELECT Core.OutputSubscription.* FROM " &
								"Core.OutputSubscription INNER JOIN Core.Subscription ON Core.OutputSubscription.SubscriptionId = Core.Subscription.SubscriptionId " &
								"WHERE (Core.Subscription.RadProcessID = @RadProcessID) AND (Core.Subscription.DeletedDate = @DeletedDate)"
		' mSysArgs is cast to SystemArguments for its Database, so another ISystemArguments
		' implementation throws InvalidCastException.
		Dim db As Database = DirectCast(mSysArgs, SystemArguments).Db
		Dim datTable As DataTable

		Try

			Using db_command As DbCommand = db.GetSqlStringCommand(sSQL)
				db.AddInParameter(db_command, "RadProcessID", DbType.Guid, radProcessID)
				db.AddInParameter(db_command, "DeletedDate", DbType.DateTime, Constants.EmptyDateValue)
				datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, db_command)
			End Using

			For Each datRow As DataRow In datTable.Rows
				obj = New OutputSubscription(mSysArgs, mDbTransaction)
				obj.OpenRecordByDataRow(datRow)
				myList.Add(obj)
			Next
			Return myList

		Catch ex As Exception
			Throw ex

		End Try

	End Function

	Public Overrides ReadOnly Property UniqueDescription As String
		Get

			' Built from the Subscription's own UniqueDescription, followed by ": " and the
			' criteria's CriteriaName when ReportCriteriaControlFilterArgumentID is set. For
			' example, "Weekly sales" and "North" give "Weekly sales: North". Reading this
			' property opens both records.
			Dim descBuild As New Text.StringBuilder

			If descBuild.Length > 0 Then
				descBuild.Append(", ")
			End If
			descBuild.Append(Subscription.UniqueDescription)

			If Not ReportCriteriaControlFilterArgumentID = Guid.Empty Then

				If descBuild.Length > 0 Then
					descBuild.Append(": ")
				End If
				descBuild.Append(ReportCriteriaControlFilterArgument.CriteriaName)

			End If


			Return descBuild.ToString
		End Get

	End Property

	Public ReadOnly Property SubscriberQueryDataTable() As DataTable
		Get
			Try
				' Runs the stored SubscriberQuery text as a command outside mDbTransaction. Any
				' failure gives Nothing instead of an exception.
				Return Data.ExecuteDataTable(mSysArgs, Nothing, SubscriberQuery)
			Catch
				Return Nothing
			End Try
		End Get
	End Property

	''' <summary>
	''' Checks field rules only and returns them as a list, where an empty list means valid. For
	''' every id, 0 counts as unset.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim result As New List(Of IValidateRecordResult)

		If Not ValidateForWizard Then
			If SubscriptionId = 0 Then
				result.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Subscription must be specified."))
			End If
		End If

		If DataFormatId = 0 Then
			result.Add(New ValidateRecordResult("DataFormatId", "Data Format must be specified."))
		End If

		' Only PdfReport adds a rule, requiring saved report criteria; Csv adds none.
		Select Case DataFormatId
			Case Constants.OutputSubscriptionDataFormatIndex.Csv
			Case Constants.OutputSubscriptionDataFormatIndex.PdfReport
				If ReportCriteriaControlFilterArgumentID = Guid.Empty Then
					result.Add(New ValidateRecordResult("ReportCriteriaControlFilterArgumentID", "Pre-saved Report Criteria must be specified."))
				End If
		End Select
		If DeliveryMethodId = 0 Then
			result.Add(New ValidateRecordResult("DeliveryMethodId", "Delivery Method must be specified."))
		End If

		If DeliveryFormatId = 0 Then
			result.Add(New ValidateRecordResult("DeliveryFormatId", "Delivery Format must be specified."))
		End If

		' The required destination depends on the delivery method. Email needs EmailAddress or
		' SubscriberColumnEmailAddress, Ftp needs a positive FTPAccessId, so the -1 default fails,
		' and FileShare needs DeliveryPath. For example, Email with EmailAddress "" but
		' SubscriberColumnEmailAddress "Email" passes.
		Select Case CType(DeliveryMethodId, Constants.DeliveryMethodIndex)
			Case Constants.DeliveryMethodIndex.Email
				If String.IsNullOrEmpty(EmailAddress) And String.IsNullOrEmpty(SubscriberColumnEmailAddress) Then
					result.Add(New ValidateRecordResult("EmailAddress", "Email Address must be specified."))
				End If

			Case Constants.DeliveryMethodIndex.Ftp
				If FTPAccessId <= 0 Then
					result.Add(New ValidateRecordResult("FTPAccessId", "FTP details must be specified."))
				End If

			Case Constants.DeliveryMethodIndex.FileShare
				If String.IsNullOrEmpty(DeliveryPath) Then
					result.Add(New ValidateRecordResult("DeliveryPath", "Delivery Path must be specified."))
				End If
		End Select

		If DeliveryStatusId = 0 Then
			result.Add(New ValidateRecordResult("DeliveryStatusId", "Delivery Status must be specified."))
		End If

		Return result
	End Function

#Region "FilterArguments"

	Partial Public Class FilterArguments
		Inherits BaseFilterArguments

		'******************************************************************************************************

		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' Each property stores or reads one filter entry keyed by TABLE_NAME and column,
				' and the optional arithOperator sets the comparison. For example, Id("<>") = 7
				' adds OutputSubscriptionId <> 7. A getter on an unset entry returns the default
				' it passes, here 0.
				Return GetFilterValue(Of Integer)(TABLE_NAME, "OutputSubscriptionId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "OutputSubscriptionId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property SubscriptionId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				' DISPLAY_FIELDNAME again supplies the SubscriptionId column name.
				Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property DeliveryMethodId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "DeliveryMethodId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "DeliveryMethodId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property DataFormatId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "DataFormatId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "DataFormatId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property DeliveryFormatId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "DeliveryFormatId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "DeliveryFormatId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property FilenameFormat(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "FilenameFormat", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "FilenameFormat", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property CustomCriteria(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "CustomCriteria", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "CustomCriteria", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property DeliveryPath(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "DeliveryPath", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "DeliveryPath", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property EmailAddress(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "EmailAddress", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "EmailAddress", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property SubscriberQuery(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "SubscriberQuery", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "SubscriberQuery", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property DeliveryStatusId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "DeliveryStatusId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "DeliveryStatusId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ReportCriteriaControlFilterArgumentID(Optional ByVal arithOperator As String = "=") As Guid
			Get
				' Unset, this reads as Guid.Empty, the same value the row uses for no criteria.
				Return GetFilterValue(Of Guid)(TABLE_NAME, "ReportCriteriaControlFilterArgumentID", Guid.Empty)
			End Get
			Set(value As Guid)
				SetFilter(TABLE_NAME, "ReportCriteriaControlFilterArgumentID", DbType.Guid, value, arithOperator)
			End Set
		End Property

		Public Property SubscriberColumnEmailAddress(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "SubscriberColumnEmailAddress", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "SubscriberColumnEmailAddress", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
			' Range form for DeletedDate, taking both bounds in one call.
			SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
		End Sub

		Public Property SubscriberFilterMatchData(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "SubscriberFilterMatchData", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "SubscriberFilterMatchData", DbType.String, value, arithOperator)
			End Set
		End Property

		Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
			Get
				Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
			End Get
			Set(value As Date)
				SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
			End Set
		End Property

		Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
			SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
		End Sub

		Public Property FTPAccessId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "FTPAccessId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "FTPAccessId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
			Get
				Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
			End Get
			Set(value As Byte())
				SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
			End Set
		End Property


		Public Sub New()
			MyBase.New()

			' Every new filter starts with a default DeletedDate parameter. Callers that need
			' every row call ClearFilterParameters, as GetDeleteFilterArguments does.
			AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
		End Sub
	End Class
#End Region

	Partial Public Class FieldNames
		''' <summary>
		''' Column-name constants; ToArray adds the key and SubscriptionId names as literals.
		''' </summary>
		Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
		Public Const CreatedDateTime As String = "CreatedDateTime"
		Public Const CustomCriteria As String = "CustomCriteria"
		Public Const DataFormatId As String = "DataFormatId"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const DeliveryFormatId As String = "DeliveryFormatId"
		Public Const DeliveryMethodId As String = "DeliveryMethodId"
		Public Const DeliveryPath As String = "DeliveryPath"
		Public Const DeliveryStatusId As String = "DeliveryStatusId"
		Public Const EmailAddress As String = "EmailAddress"
		Public Const FTPAccessId As String = "FTPAccessId"
		Public Const FilenameFormat As String = "FilenameFormat"
		Public Const ReportCriteriaControlFilterArgumentID As String = "ReportCriteriaControlFilterArgumentID"
		Public Const SubscriberColumnEmailAddress As String = "SubscriberColumnEmailAddress"
		Public Const SubscriberFilterMatchData As String = "SubscriberFilterMatchData"
		Public Const SubscriberQuery As String = "SubscriberQuery"
		Public Shared Function ToArray() As String()

			' The 18 names follow the column order of GetOpenRecordSelect, and GetFieldNames and
			' InitDataRow both use this array.
			Return New String() {
											"OutputSubscriptionId",
											"SubscriptionId",
											DeliveryMethodId,
											DataFormatId,
											DeliveryFormatId,
											FilenameFormat,
											CustomCriteria,
											DeliveryPath,
											EmailAddress,
											SubscriberQuery,
											DeliveryStatusId,
											ReportCriteriaControlFilterArgumentID,
											SubscriberColumnEmailAddress,
											DeletedDate,
											SubscriberFilterMatchData,
											CreatedDateTime,
											FTPAccessId,
											ConcurTimeStamp
											}
		End Function
	End Class

End Class
