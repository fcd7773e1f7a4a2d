' Maps one row of the EntityDocumentEmailAddress table, which links an Entity and a
' DespatchDocument to an Email text, onto a business object that keeps its values in a single
' DataRow (mDataRow). Reads go through OpenRecord or the list methods, which build a
' FilterArguments, turn it into SQL and fill mDataRow. Saves check the record locally and against
' the database (natural key and ConcurTimeStamp) before running an INSERT or a timestamp-guarded
' UPDATE. Web and WebService clients skip the local SQL and hand saves, deletes and lists to
' mSysArgs.DalvaVanProvider. GetEmailsForDespatchDocByEntity splits the stored Email text into
' separate addresses for one Entity and DespatchDocument pair.
#Region " Imports "
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports DorleZa.BusinessObjects.RadQueryBuilder
Imports Torvovia.Core
Imports Torvovia.Interfaces

#End Region

   'Table - [dbo].[EntityDocumentEmailAddress]

<DataContract> _
Public Class EntityDocumentEmailAddress : Inherits Torvovia.Core.BaseBusinessClass

#Region "Class Member Declarations"
       Public Const DISPLAY_FIELDNAME As String = ""

       ''' <summary>
       ''' Copied into ClassNameAsWords by NewCommon, so it shows up in messages built from that
       ''' property, such as the DeleteRecord failure text.
       ''' </summary>
       Public Const ClassNameToText As String = "Entity Document Email Address"
	''' <summary>
	''' Every FilterArguments property below qualifies its column with this name, and the INSERT,
	''' UPDATE and list SQL also use it, so it must match the real table.
	''' </summary>
	Public Const TABLE_NAME As String = "[dbo].[EntityDocumentEmailAddress]"

       ''' <summary>
       ''' Read only by ValidateRecordUsingDatabase: when it is True and the record is new, the
       ''' duplicate EntityId/DespatchDocumentId count query is skipped. The timestamp check still
       ''' runs.
       ''' </summary>
       Public SkipDbUniquesness As Boolean

       ''' <summary>
       ''' Added as a validation error on ConcurTimeStamp when IsTimeStampCurrent reports that the
       ''' stored row no longer has the timestamp this object holds.
       ''' </summary>
       Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

	''' <summary>
	''' The local ListAsDataTable branch uses this SELECT. LEFT OUTER JOINs keep a row even when its
	''' Entity or DespatchDocument has no match, in which case the joined name column is NULL.
	''' </summary>
	Private Const LIST_SQL As String = "SELECT EntityDocumentEmailAddressId, " _
  & " [Entity].EntityName As [Entity Entity Name], " _
  & " [DespatchDocument].DespatchDocumentDescription As [Despatch Document Despatch Document Description] " _
  & "FROM [dbo].[EntityDocumentEmailAddress] " _
  & "LEFT OUTER JOIN [Entity] ON [dbo].[EntityDocumentEmailAddress].EntityId = [Entity].EntityId " _
  & "LEFT OUTER JOIN [DespatchDocument] ON [dbo].[EntityDocumentEmailAddress].DespatchDocumentId = [DespatchDocument].DespatchDocumentId"
	''' <summary>
	''' Appended by ListAsDataTable, so list rows sort by entity name first and by despatch document
	''' description within each entity.
	''' </summary>
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY [Entity].EntityName, [DespatchDocument].DespatchDocumentDescription"

#End Region

#Region "Constructors"

#Region " Default Constructor "
	Public Sub New()
		MyBase.New()
	End Sub
#End Region

#Region " Constructor class initialised with the ISystemArguments object "
	''' <summary>
	''' Keeps the ISystemArguments so that related Entity and DespatchDocument objects and the list
	''' methods can be built with the same mSysArgs.
	''' </summary>
	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub
#End Region

#Region " Transaction Constructors "
	''' <summary>
	''' These overloads take a DbTransaction. The resulting mDbTransaction is passed on to every
	''' helper object and query this class creates, so all of them run in the caller's transaction.
	''' </summary>
	Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(transaction)
	End Sub
	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub
#End Region

#Region " NewCommon Constructor "
	' ** Common code that runs for all constructors ** '
	Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
		' The base runs its common set-up first; the class-specific flags below are set only after
		' that.
		MyBase.NewCommon(sysArgs, transaction)

		' ** Class variables ** '
           ClassNameAsWords = ClassNameToText
           ' Marks this table as one with a DeletedDate column. The same column is filled with
           ' Constants.EmptyDateValue in AddNew and checked in RecordData and DeletedDate.
           UsesDeletedDate = True
	End Sub
#End Region

#End Region

#Region " Class Methods And Properties "

#Region " CreateInstanceOfFilterArguments, GetPropertysFieldName "
	''' <summary>
	''' Lets base-class code get a filter object of this class's own FilterArguments type, with this
	''' table's columns and its default DeletedDate parameter.
	''' </summary>
	Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
		Return New EntityDocumentEmailAddress.FilterArguments
	End Function

	''' <summary>
	''' Turns a property's MemberInfo into the database column used in filter expressions. The "ID"
	''' property maps to the primary key EntityDocumentEmailAddressId. The other supported names map
	''' to columns of the same name.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Dim result As String

		Select Case m.Name
			Case "ID"
				result = "EntityDocumentEmailAddressId"
			Case "EntityId"
				result = "EntityId"
			Case "DespatchDocumentId"
				result = "DespatchDocumentId"
			Case "Email"
				result = "Email"
			Case "DeletedDate"
				result = "DeletedDate"
			Case "CreatedDateTime"
				result = "CreatedDateTime"
			Case "ConcurTimeStamp"
				result = "ConcurTimeStamp"
			Case Else
				' Any property not listed above, such as the read-only Entity or DespatchDocument
				' objects, throws at once instead of producing SQL for a column that does not
				' exist.
				Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
		Return result
	End Function

	''' <summary>
	''' Typed wrapper over BaseFilterArguments. Each property's index argument is the comparison
	''' operator, so .Id("&lt;&gt;") = 5 stores the filter "EntityDocumentEmailAddressId &lt;&gt; 5"
	''' on this table. Reading a property returns the stored filter value, or the given default when
	''' none is set.
	''' </summary>
	Class FilterArguments : Inherits Torvovia.Core.BaseFilterArguments
		Public Sub New()
			' Every new instance starts with the base's default DeletedDate parameter. Callers
			' that want a different set of filters call ClearFilterParameters first, as OpenRecord
			' and SaveCheckedListData do.
			MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
		End Sub

		''' <summary>
		''' Reading gives 0 when no Id filter has been set.
		''' </summary>
		Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "EntityDocumentEmailAddressId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "EntityDocumentEmailAddressId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "EntityId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "EntityId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		Public Property DespatchDocumentId(Optional ByVal arithOperator As String = "=") As Integer
			Get
				Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchDocumentId", 0)
			End Get
			Set(value As Integer)
				SetFilter(TABLE_NAME, "DespatchDocumentId", DbType.Int32, value, arithOperator)
			End Set
		End Property

		''' <summary>
		''' Filters on Email are sent as DbType.AnsiString. The save path sends Email as
		''' DbType.String.
		''' </summary>
		Public Property Email(Optional ByVal arithOperator As String = "=") As String
			Get
				Return GetFilterValue(Of String)(TABLE_NAME, "Email", "")
			End Get
			Set(value As String)
				SetFilter(TABLE_NAME, "Email", DbType.AnsiString, value, arithOperator)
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
		''' <summary>
		''' Filters DeletedDate between fromDate and toDate through the base SetDateRange. The
		''' single-value DeletedDate property above takes a single comparison instead.
		''' </summary>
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
           ''' Used by IsTimeStampCurrent to match both the row Id and its exact timestamp bytes.
           ''' Reading gives Nothing when no timestamp filter is set.
           ''' </summary>
           Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
               Get
                   Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
               End Get
               Set(value As Byte())
                   SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
               End Set
           End Property

       End Class

#End Region

#Region " Property Validation "

#End Region

#Region " Fields/Lists Properties Methods "

#Region " Field Names "
	''' <summary>
	''' Column-name constants shared by the DataTable layout, filters, SQL and validation. Id and
	''' EntityDocumentEmailAddressId name the same primary key column.
	''' </summary>
	Public Class FieldNames
		Public Const Id As String = "EntityDocumentEmailAddressId"
		Public Const EntityDocumentEmailAddressId As String = "EntityDocumentEmailAddressId"
		Public Const EntityId As String = "EntityId"
		Public Const DespatchDocumentId As String = "DespatchDocumentId"
		Public Const Email As String = "Email"
		Public Const DeletedDate As String = "DeletedDate"
		Public Const CreatedDateTime As String = "CreatedDateTime"
           Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

		''' <summary>
		''' Returned by GetOpenRecordSelect. Its column order is the same as ToArray below.
		''' </summary>
		Public Const OpenRecordSelect As String = "SELECT  EntityDocumentEmailAddressId, EntityId, DespatchDocumentId, Email, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[EntityDocumentEmailAddress]"
		''' <summary>
		''' Gives the seven column names in table order. GetFieldNames and InitDataRow use this
		''' list, so a new column must be added here as well as in mDataTableInit.
		''' </summary>
		Public Shared Function ToArray() As String()
               Return New String() { _
                 EntityDocumentEmailAddress.FieldNames.EntityDocumentEmailAddressId _
                 , EntityDocumentEmailAddress.FieldNames.EntityId _
                 , EntityDocumentEmailAddress.FieldNames.DespatchDocumentId _
                 , EntityDocumentEmailAddress.FieldNames.Email _
                 , EntityDocumentEmailAddress.FieldNames.DeletedDate _
                 , EntityDocumentEmailAddress.FieldNames.CreatedDateTime _
                  , EntityDocumentEmailAddress.FieldNames.ConcurTimeStamp}
		End Function
	End Class
#End Region

#Region " UI Hints "

#End Region

#Region " Constraints "
	''' <summary>
	''' Returns False, so this object reports to the base that its generic UI is not enabled.
	''' </summary>
	Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
		Get
			Return False
		End Get
	End Property

#End Region

#Region " Extended Properties "
       ''' <summary>
       ''' Lists and bound controls show the same text as UniqueDescription, so calling ToString can
       ''' open the related Entity and DespatchDocument records.
       ''' </summary>
       Public Overrides Function ToString() As String
           Return Me.UniqueDescription
       End Function
#End Region

#Region " Interfaces "
       ''' <summary>
       ''' Joins the two related records' descriptions with ", ". An Entity described as "E1" and a
       ''' DespatchDocument described as "D1" give "E1, D1". Both property reads can hit the
       ''' database and throw ApplicationException if a related record cannot be opened.
       ''' </summary>
       Public Overrides ReadOnly Property UniqueDescription() As String
           Get
               Dim result As New StringBuilder
               If result.Length > 0 Then
                   result.Append(", ")
               End If
               result.Append(Entity.UniqueDescription)
               If result.Length > 0 Then
                   result.Append(", ")
               End If
               result.Append(DespatchDocument.UniqueDescription)
               Return result.ToString
           End Get
       End Property

	Public Overrides ReadOnly Property FindMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property

       Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
           Get
               Return FieldNames.EntityDocumentEmailAddressId
           End Get
       End Property
	Public Overrides ReadOnly Property ValueMember() As String
		Get
			Return FieldNames.EntityDocumentEmailAddressId
		End Get
	End Property
	Public Overrides ReadOnly Property DisplayMember() As String
		Get
			Return DISPLAY_FIELDNAME
		End Get
	End Property
#End Region

#Region " Base Overrides "
	''' <summary>
	''' Lets base-class SQL helpers find this class's table without knowing the subclass.
	''' </summary>
	Public Overrides ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property

       ''' <summary>
       ''' Returns the base value as it is. It is overridden only to keep the member on this class.
       ''' </summary>
       Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
           Get
               Return MyBase.ObjectHasBeenUpdated
           End Get
       End Property

	''' <summary>
	''' Returns the plain SELECT of all seven columns that the base open-record path uses.
	''' </summary>
	Public Overrides Function GetOpenRecordSelect() As String
		Return FieldNames.OpenRecordSelect
	End Function

	''' <summary>
	''' Gets or sets the record as a dictionary, using base Data helpers to convert to and from
	''' mDataRow.
	''' </summary>
	Public Overrides Property RecordData() As Dictionary(Of Object, Object)
		Get
			Return Data.DataRowToRecordData(mDataRow)
		End Get
		Set(value As Dictionary(Of Object, Object))
			' A setter call before any row exists first builds one through NewData, so
			' RecordDataToDataRow always has a target row.
			If mDataRow Is Nothing Then
				NewData()
			End If
			Data.RecordDataToDataRow(value, mDataRow)
			' OldId becomes the incoming primary key. A later UPDATE's @WhereId and the timestamp
			' check both use OldId.
			OldId = ID
			' An incoming dictionary whose primary key is 0 is treated as new, so the next
			' SaveRecord runs an INSERT. Any other key runs an UPDATE.
			mbIsNew = CInt(mDataRow(FieldNames.EntityDocumentEmailAddressId)) = 0
			' The deleted flag is worked out from the data rather than kept from the previous
			' record: any DeletedDate other than Constants.EmptyDateValue counts as deleted.
			RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
		End Set
	End Property

	''' <summary>
	''' Builds the one-row schema that mDataRow lives in. The default values chosen here are what a
	''' new record starts with.
	''' </summary>
	Protected Overrides Sub mDataTableInit()
		mDataTable = New DataTable
		With mDataTable
			Dim column As DataColumn

			column = New DataColumn(FieldNames.EntityDocumentEmailAddressId, GetType(Integer))
			' A primary key of 0 marks a record that has not been inserted. OpenRecord refuses it,
			' and RecordData reads it as new.
			column.DefaultValue = 0
			.Columns.Add(column)

			column = New DataColumn(FieldNames.EntityId, GetType(Integer))
			' EntityId starts at -1, which the Entity property treats as "no entity" (it calls
			' AddNew on the related object instead of opening one). ValidateRecord rejects it
			' through its EntityId <= 0 test.
			column.DefaultValue = -1
			.Columns.Add(column)

			column = New DataColumn(FieldNames.DespatchDocumentId, GetType(Integer))
			' DespatchDocumentId starts at 0, which ValidateRecord rejects through its = 0 test.
			column.DefaultValue = 0
			.Columns.Add(column)

			column = New DataColumn(FieldNames.Email, GetType(String))
			column.DefaultValue = ""
			.Columns.Add(column)

			column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
			' Constants.EmptyDateValue stands for "not deleted" throughout this class. AddNew and
			' the DeletedDate setter write the same value.
			column.DefaultValue = Constants.EmptyDateValue
			.Columns.Add(column)

			' There is no default here, so a row that was not filled by AddNew holds DBNull, which
			' the CreatedDateTime property reads as Date.MinValue.
			column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
			.Columns.Add(column)

			column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
			' A Nothing default leaves the timestamp empty until an INSERT or an UPDATE returns
			' the database value through the @ConcurTimeStamp parameter.
			column.DefaultValue = Nothing
			.Columns.Add(column)
		End With
	End Sub
#End Region

#Region " Type Members "

	''' <summary>
	''' Gets or sets the primary key held in mDataRow.
	''' </summary>
	Public Overrides Property ID() As Object
		Get
			' A DBNull key reads as 0, which is the same value that marks a new record elsewhere.
			If IsDBNull(mDataRow(FieldNames.EntityDocumentEmailAddressId)) Then Return 0
			Return mDataRow(FieldNames.EntityDocumentEmailAddressId)
		End Get
		Set(value As Object)
			' Nothing and DBNull are both stored as DBNull.Value. Any other value is stored as
			' given.
			If value Is Nothing OrElse IsDBNull(value) Then
				mDataRow(FieldNames.EntityDocumentEmailAddressId) = DBNull.Value
			Else
				mDataRow(FieldNames.EntityDocumentEmailAddressId) = value
			End If
		End Set
	End Property

	''' <summary>
	''' Key to the related Entity. The getter returns the stored value through an implicit
	''' conversion to Integer.
	''' </summary>
	<DisplayName("Entity"), RadPropertyKey(EntityDocumentEmailAddress.TABLE_NAME, FieldNames.EntityId), Required(ErrorMessage:="Entity is required"), UIHint("DDLEntitys"), RadListFilterAttribute(True, 0)> _
	Public Property EntityId() As Integer
		Get
			Return mDataRow(FieldNames.EntityId)
		End Get
		Set(value As Integer)
			mDataRow(FieldNames.EntityId) = value
		End Set
	End Property
	''' <summary>
	''' Cache of the related Entity. The Entity property rebuilds or reopens it as needed, so it can
	''' lag behind EntityId until that property is read.
	''' </summary>
	Dim _entity As Entity
	''' <summary>
	''' Lazily loads the Entity that matches EntityId, reusing one cached object. With EntityId 5
	''' and a cached Entity whose ID is 3, the cached object is reopened on record 5. With EntityId
	''' -1 it is reset through AddNew.
	''' </summary>
	Public ReadOnly Property Entity() As Entity
		Get
			' The first read builds the object with this instance's mSysArgs and transaction, so
			' the lookup runs in the same transaction as this record.
			If (_entity Is Nothing) Then
				_entity = New Entity(mSysArgs, mDbTransaction)
				_entity.AddNew()
			End If

			With _entity
				' The reload happens only when the cached ID differs, so repeated reads for the
				' same EntityId do not go back to the database.
				If CInt(.ID) <> EntityId Then
					If EntityId = -1 Then
						.AddNew()
					Else
						Dim result = .OpenRecord(EntityId)
						If result.Result <> IMethodResult.MethodResultStatus.Successful Then
							' The cache is cleared before the throw, so the next read starts again
							' from a new object rather than one holding a failed open.
							_entity = Nothing
							Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", result.ErrorMessage))
						End If
					End If
				End If
			End With

			Return _entity
		End Get
	End Property

	''' <summary>
	''' Key to the related DespatchDocument. The value is stored as given, with no conversion.
	''' </summary>
	<DisplayName("Despatch Document"), RadPropertyKey(EntityDocumentEmailAddress.TABLE_NAME, FieldNames.DespatchDocumentId), Required(ErrorMessage:="Despatch Document is required"), UIHint("DDLDespatchDocuments"), RadListFilterAttribute(True, 0)> _
	Public Property DespatchDocumentId() As Integer
		Get
			Return mDataRow(FieldNames.DespatchDocumentId)
		End Get
		Set(value As Integer)
			mDataRow(FieldNames.DespatchDocumentId) = value
		End Set
	End Property
	''' <summary>
	''' Cache of the related DespatchDocument. It is refreshed in the same way as _entity.
	''' </summary>
	Dim _despatchDocument As DespatchDocument
	''' <summary>
	''' Works like the Entity property: it builds the object on first read, reopens it when its ID
	''' differs from DespatchDocumentId, calls AddNew when the key is -1, and throws after clearing
	''' the cache if the open fails.
	''' </summary>
	Public ReadOnly Property DespatchDocument() As DespatchDocument
		Get
			If (_despatchDocument Is Nothing) Then
				_despatchDocument = New DespatchDocument(mSysArgs, mDbTransaction)
				_despatchDocument.AddNew()
			End If

			With _despatchDocument
				If CInt(.ID) <> DespatchDocumentId Then
					If DespatchDocumentId = -1 Then
						.AddNew()
					Else
						Dim result = .OpenRecord(DespatchDocumentId)
						If result.Result <> IMethodResult.MethodResultStatus.Successful Then
							_despatchDocument = Nothing
							Throw New ApplicationException(String.Concat("Unable to open ", .ClassNameAsWords, " record. ", result.ErrorMessage))
						End If
					End If
				End If
			End With

			Return _despatchDocument
		End Get
	End Property

	''' <summary>
	''' The address text. It may hold several addresses separated by commas or semicolons, which
	''' GetEmailsForDespatchDocByEntity splits apart.
	''' </summary>
	<DisplayName("Email"), RadPropertyKey(EntityDocumentEmailAddress.TABLE_NAME, FieldNames.Email), DataType(DataType.MultilineText), Required(ErrorMessage:="Email is required")> _
	Public Property Email() As String
		Get
			Return mDataRow(FieldNames.Email)
		End Get
		Set(value As String)
			' Surrounding spaces are stripped on assignment, so "  x  " is stored as "x". A value
			' of only spaces becomes empty and then fails ValidateRecord.
			mDataRow(FieldNames.Email) = Trim(value)
		End Set
	End Property

	<DisplayName("Deleted Date"), RadPropertyKey(EntityDocumentEmailAddress.TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public Property DeletedDate() As Date
		Get
			Return mDataRow(FieldNames.DeletedDate)
		End Get
		Set(value As Date)
			' Date.MinValue is normalised to Constants.EmptyDateValue, so clearing the date with
			' either value gives the same stored "not deleted" value.
			If value = Date.MinValue Then
				value = Constants.EmptyDateValue
			End If
			' RecordIsDeleted is kept in step with the date on every assignment, before the row is
			' written.
			RecordIsDeleted = value <> Constants.EmptyDateValue
			mDataRow(FieldNames.DeletedDate) = value
		End Set
	End Property

	''' <summary>
	''' Read-only because the INSERT does not send this column. The value that AddNew puts in the
	''' row stays local.
	''' </summary>
	<DisplayName("Created Date Time"), RadPropertyKey(EntityDocumentEmailAddress.TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
	Public ReadOnly Property CreatedDateTime() As Date
		Get
			' A row with no value (DBNull) reads as Date.MinValue instead of throwing on
			' conversion.
			If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Date.MinValue
			Return mDataRow(FieldNames.CreatedDateTime)
		End Get
	End Property

       ''' <summary>
       ''' Optimistic-concurrency token. Its bytes go into the UPDATE's WHERE clause and are
       ''' replaced by the database value after each successful save.
       ''' </summary>
       <DisplayName("Concur Time Stamp"), RadPropertyKey(EntityDocumentEmailAddress.TABLE_NAME, FieldNames.ConcurTimeStamp), UIHint("HiddenInput")> _
       Public Overrides Property ConcurTimeStamp() As Byte()
           Get
               ' A DBNull timestamp reads as Nothing, so callers get either a byte array or
               ' Nothing.
               If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
               Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
           End Get
           Set(value As Byte())
               mDataRow(FieldNames.ConcurTimeStamp) = value
           End Set
       End Property

       ''' <summary>
       ''' Resets this object to a blank new record. Related caches are not cleared here; the Entity
       ''' and DespatchDocument getters reconcile them on their next read.
       ''' </summary>
       Public Overrides Sub AddNew()
		mbIsNew = True
		OldId = 0

		RecordIsDeleted = False

		' CreateDataRow supplies the defaults from mDataTableInit (EntityId -1, DespatchDocumentId
		' 0, empty Email) before the two dates are set below.
		mDataRow = CreateDataRow()
		' Sets the local creation time for display. The INSERT does not include this column.
		mDataRow(FieldNames.CreatedDateTime) = Date.Now
		mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
       End Sub

	''' <summary>
	''' Turns the loaded record into an unsaved copy: every column value is kept, but the key goes
	''' to 0 and mbIsNew to True, so the next SaveRecord inserts a new row.
	''' </summary>
	Public Overrides Sub Clone()
		mbIsNew = True
		OldId = 0

		mDataRow(FieldNames.EntityDocumentEmailAddressId) = 0
	End Sub

	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Checks for a record by primary key through the filter-based overload.
	''' </summary>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean
		' A DBNull key counts as "not found" without a query. Any other value must convert to
		' Integer.
		If IsDBNull(value) Then Return False
           Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
           With filterArgs
               ' Clearing first means only the Id filter is applied, with no default DeletedDate
               ' filter.
               .ClearFilterParameters()
               .Id("=") = CType(value, Integer)
           End With

           Return RecordExists(filterArgs)
	End Function

	''' <summary>
	''' Builds a fresh row from a new instance's DataTable so the base overload has this class's
	''' column defaults and the ToArray field list to fill dataRow with.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
           Dim newDataRow As DataRow
           newDataRow = New EntityDocumentEmailAddress(mSysArgs, mDbTransaction).mDataTable.NewRow
           InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
       End Sub

	''' <summary>
	''' Looks up a record id from a code through the base class, with the result typed as Integer.
	''' </summary>
	Public Function GetIdByCode(value As String) As Integer
		Return MyBase.GetIdByCode(Of Integer)(value)
	End Function

	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray
	End Function

	''' <summary>
	''' Opens one record by primary key through OpenRecordByFilterArguments.
	''' </summary>
	Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
		' A key of 0 is refused without a query. CInt(Nothing) is also 0 in VB, so Nothing fails
		' the same way.
		If CInt(value) = 0 Then
			Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
           End If

           ' The filter is cleared before the Id is set, so the open is by Id only and also finds
           ' records whose DeletedDate is set.
           Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
           With filterArgs
               .ClearFilterParameters()
               .Id("=") = CType(value, Integer)
           End With
           Return OpenRecordByFilterArguments(filterArgs)
	End Function

	Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
		Return MyBase.OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Opens the record for one Entity/DespatchDocument pair, the same pair that
	''' ValidateRecordUsingDatabase keeps unique. The filter is cleared first, so deleted rows can
	''' match too.
	''' </summary>
	Public Function OpenRecordByEntityIdDespatchDocumentId(ByVal entityId As Integer, ByVal despatchDocumentId As Integer) As IMethodResult
           Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
           With filterArgs
               .ClearFilterParameters()
               .EntityId("=") = entityId
               .DespatchDocumentId("=") = despatchDocumentId
           End With

           Return OpenRecordByFilterArguments(filterArgs)
	End Function

	''' <summary>
	''' Reports whether any row holds the given EntityId and DespatchDocumentId. The cleared filter
	''' means deleted rows count.
	''' </summary>
	Public Function RecordExistsForEntityIdDespatchDocumentId(ByVal entityId As Integer, ByVal despatchDocumentId As Integer) As Boolean
           Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
           With filterArgs
               .ClearFilterParameters()
               .EntityId("=") = entityId
               .DespatchDocumentId("=") = despatchDocumentId
           End With

           Return RecordExists(filterArgs)
	End Function

#End Region

#Region " Save "

	''' <summary>
	''' The parameterless save goes through the base, which picks the broadcast setting.
	''' </summary>
	Public Overrides Function SaveRecord() As IMethodResult
		Return MyBase.SaveRecord()
	End Function

	''' <summary>
	''' Saves this record and returns a result rather than throwing: Web and WebService clients save
	''' through the provider; other clients validate, check for changes, run the SQL and then update
	''' the key, timestamp and change state.
	''' </summary>
	Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
		Dim result As New MethodResult
		' The broadcast and audit action is 1 for a new record and 2 for an existing one, cast to
		' IObjectEvents.zalbeRexAction.
		Dim zalbeRexAction As IObjectEvents.zalbeRexAction

		If mbIsNew Then
			zalbeRexAction = 1
		Else
			zalbeRexAction = 2
		End If

		Select Case mSysArgs.ClientType
			' Web and WebService clients hand the whole save to DalvaVanProvider. The local
			' validation, timestamp check, audit and AcceptChanges below do not run in that
			' branch; only the broadcast happens here.
			Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService :
				Dim prevResult As New Torvovia.Core.MethodResult
				If mSysArgs.DalvaVanProvider.SaveRecordData(Me, prevResult.ErrorMessage) Then
					' ** Raise a Torvovia Data Object Event for the Records changes. ** '
					If broadCastEvents Then Broadcast(zalbeRexAction, ID)

					prevResult.Result = IMethodResult.MethodResultStatus.Successful
				Else
					prevResult.Result = IMethodResult.MethodResultStatus.ServerError
				End If
				Return prevResult

			Case Else
				' Cleared at the start of every local save. It is set only when the command below
				' changes no rows.
				ReOpenRequired = False

				' Field checks run first, then the database checks add to the same list, so one
				' failed save reports every error found.
				Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                   ValidateRecordUsingDatabase(errors)        ' ** Test that there's no records that use the same type of values
				If errors.Count > 0 Then
					Return New MethodResult(errors)
				End If

				If Not HasChanges Then	' Verify if anything has truely been modified before updating the record.
					Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                   End If

                   Try
                       ' SaveRecord passes mbIsNew for both the command choice and the parameter
                       ' directions, so an INSERT always gets an output-only timestamp and an
                       ' UPDATE gets the current one as input.
                       Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                       ' Zero affected rows means the UPDATE's WHERE found no row with this Id and
                       ' timestamp, that is, the row changed or went away after loading. The
                       ' caller gets Deadlocked, with ReOpenRequired set so the record is reloaded
                       ' before another try.
                       If (ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0) Then
                           ReOpenRequired = True
                           Return New MethodResult(IMethodResult.MethodResultStatus.Deadlocked)
                       End If

                       If mbIsNew Then
                           ' After an INSERT the identity value read back through @ReturnId
                           ' becomes this object's key, so the audit and broadcast below use the
                           ' real Id.
                           mDataRow(FieldNames.EntityDocumentEmailAddressId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                       End If

                       ' The constant is not empty, so this step runs on every successful save and
                       ' stores the new timestamp the database returned. The next UPDATE then
                       ' matches again.
                       If FieldNames.ConcurTimeStamp.Length > 0 Then
                           mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(dbCommand, FieldNames.ConcurTimeStamp)
                       End If

                       ' Writes the audit entry only after the row has been saved and its key is
                       ' known.
                       SaveRecordAudit(zalbeRexAction)

                       ' DataRow.AcceptChanges makes the saved values the row's original values.
                       ' Changes are then counted again from this save onward.
                       mDataRow.AcceptChanges()

                       ' ** Raise a Torvovia Data Object Event for the Records changes. ** '
                       If broadCastEvents Then Broadcast(zalbeRexAction, ID)

                       ' From here on the saved key drives @WhereId and IsTimeStampCurrent, and
                       ' the record is no longer treated as new.
                       OldId = ID
                       mbIsNew = False
                       result.Result = IMethodResult.MethodResultStatus.Successful
                   Catch ex As Exception
                       ' Any exception from building or running the command is returned as a
                       ' failed result with this message. The row is left without AcceptChanges,
                       ' and mbIsNew keeps its earlier value.
                       result = New MethodResult("Error Saving Entity Document Email Address", ex)
                   End Try
           End Select

           Return result
	End Function


	''' <summary>
	''' Syncs link rows for one parent from a checked list. With parentObjectTypeName "Entity",
	''' parentId 7, checked {3, 4} and unchecked {5}, it adds the missing pairs (7,3) and (7,4) and
	''' deletes (7,5) if it exists. With "DespatchDocument" the roles are swapped.
	''' </summary>
	Public Overrides Function SaveCheckedListData(datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService :
				Dim prevResult As New Torvovia.Core.MethodResult
				If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, prevResult.ErrorMessage) Then
					prevResult.Result = IMethodResult.MethodResultStatus.Successful
				Else
					prevResult.Result = IMethodResult.MethodResultStatus.ServerError
				End If
				Return prevResult

			Case Else

				' The parent id and each list value must convert to Integer. A value that cannot
				' be converted throws instead of returning a failed result.
				Dim intParentId As Integer = CType(parentId, Integer)
				Dim intValue As Integer
				Dim filterArgs As New EntityDocumentEmailAddress.FilterArguments
				With filterArgs

					' Checked values are all handled before any unchecked ones. The first failed
					' save returns at once, and rows already saved in this call are kept.
					For i = 0 To checkedValues.Length - 1
						intValue = checkedValues(i)

						.ClearFilterParameters()
						' The filter also carries the pair to be inserted: the EntityId and
						' DespatchDocumentId filter values are read back below to fill the new
						' record.
						Select Case parentObjectTypeName
							Case "Entity" :
								.EntityId("=") = intParentId
								.DespatchDocumentId("=") = intValue
							Case "DespatchDocument" :
								.DespatchDocumentId("=") = intParentId
								.EntityId("=") = intValue
						End Select
						' A pair that already exists is left alone, so re-checking an item is
						' harmless.
						If Not RecordExists(filterArgs) Then
							' AddNew reuses this object for each insert, replacing whatever record
							' it held before the call.
							AddNew()
							EntityId = .EntityId("=")
							DespatchDocumentId = .DespatchDocumentId("=")
							' Saved with broadcasting off, so one sync does not raise an event for
							' each inserted row.
							Dim result As IMethodResult = SaveRecord(False)
							If result.Result <> IMethodResult.MethodResultStatus.Successful Then
								Return result
							End If
						End If
					Next

					' Unchecked values are removed only when a matching row exists. A missing pair
					' is skipped without error.
					For i = 0 To unCheckedValues.Length - 1
						intValue = unCheckedValues(i)

						.ClearFilterParameters()
						Select Case parentObjectTypeName
							Case "Entity" :
								.EntityId("=") = intParentId
								.DespatchDocumentId("=") = intValue
							Case "DespatchDocument" :
								.DespatchDocumentId("=") = intParentId
								.EntityId("=") = intValue
						End Select
						If RecordExists(filterArgs) Then
							' Set before the delete call. It stays set on this object after the
							' method returns.
							EnforceDelete = True
							Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
							If result.Result <> IMethodResult.MethodResultStatus.Successful Then
								Return result
							End If
						End If
					Next

				End With

				' Returned when every insert and delete succeeded, including when both lists are
				' empty.
				Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

		End Select
       End Function

#Region " Overridables "
       ''' <summary>
       ''' Returns the base value as it is. SaveRecord reads it to skip saves that change nothing.
       ''' </summary>
       Public Overrides ReadOnly Property HasChanges() As Boolean
		Get
			Return MyBase.HasChanges
		End Get
	End Property

	''' <summary>
	''' Chooses INSERT or UPDATE from mbIsNew, then adds the shared parameters. bIsInsert only
	''' affects how the timestamp parameter is set up.
	''' </summary>
	Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As DbCommand
		' ** '** Prepare the Database Command Object. ** '
           Dim dbCommand As DbCommand
		If mbIsNew Then
			dbCommand = CreateInsertDbCommand(myDb)
		Else
			dbCommand = CreateUpdateDbCommand(myDb)
		End If
           SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)

           Return dbCommand
	End Function

	''' <summary>
	''' Builds the INSERT for the four writable columns. The key is an identity column and
	''' CreatedDateTime and ConcurTimeStamp are not sent.
	''' </summary>
	Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
		Dim sql As New StringBuilder

		sql.Append("INSERT INTO " & TABLE_NAME & "(")
		sql.Append("EntityId")
		sql.Append(", DespatchDocumentId")
		sql.Append(", Email")
		sql.Append(", DeletedDate")
		sql.Append(") VALUES(")
		sql.Append(" @EntityId")
		sql.Append(", @DespatchDocumentId")
		sql.Append(", @Email")
		sql.Append(", @DeletedDate")
           ' In the same batch, reads the new identity through SCOPE_IDENTITY into @ReturnId and
           ' fetches the timestamp the database gave the new row into @ConcurTimeStamp.
           sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE EntityDocumentEmailAddressId= SCOPE_IDENTITY()")

		Return myDb.GetSqlStringCommand(sql.ToString)
	End Function

	''' <summary>
	''' Builds the UPDATE. The SET list comes from the base SaveRecordUpdateSQLGet and the key comes
	''' from OldId, so the row that was loaded is the one updated.
	''' </summary>
	Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
		Dim sql As New StringBuilder

		sql.Append("UPDATE " & TABLE_NAME & " SET ")
		sql.Append(SaveRecordUpdateSQLGet())
		' Matching on ConcurTimeStamp as well as the key makes the update change no rows if
		' another save changed the row, which SaveRecord reports as Deadlocked.
		sql.Append(" WHERE EntityDocumentEmailAddressId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
		' Runs after the UPDATE in the same batch and puts the row's new timestamp back into the
		' InputOutput parameter.
		sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM " & TABLE_NAME & " WHERE EntityDocumentEmailAddressId=@WhereId")

		Dim result As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
		' Bound to OldId rather than ID, so the WHERE uses the key the record had when it was
		' loaded or last saved.
		myDb.AddInParameter(result, "WhereId", DbType.Int32, OldId)

		Return result
	End Function

	Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As DbCommand, bIsInsert As Boolean)
		myDb.AddInParameter(myDbCommand, "EntityId", DbType.Int32, EntityId)
		myDb.AddInParameter(myDbCommand, "DespatchDocumentId", DbType.Int32, DespatchDocumentId)
		myDb.AddInParameter(myDbCommand, "Email", DbType.String, Email)
		myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

           ' Cast to SqlCommand to add a SqlDbType.Binary parameter of size 14. The command must
           ' come from the SQL Server client for this cast to work.
           Dim sqlParameter As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
           ' INSERT only reads a timestamp back (Output). UPDATE sends the current one for the
           ' WHERE match and receives the new one (InputOutput).
           If bIsInsert Then
               sqlParameter.Direction = ParameterDirection.Output
           Else
               sqlParameter.Direction = ParameterDirection.InputOutput
               sqlParameter.Value = ConcurTimeStamp
           End If
           ' Filled by the INSERT with the new identity and by the UPDATE with @WhereId.
           ' SaveRecord reads it only after an INSERT.
           myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

       End Sub


#End Region

#End Region

#Region " Validation "

	''' <summary>
	''' Field checks that need no database. Each failure is added to the list with its column name,
	''' so a record straight from AddNew with no Email returns three errors.
	''' </summary>
	Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
		Dim result As New List(Of IValidateRecordResult)

           ' Catches the -1 default from mDataTableInit as well as 0 and negative keys.
           If EntityId <= 0 Then
               result.Add(New ValidateRecordResult(FieldNames.EntityId, "Entity must be specified."))
           End If
           ' Only 0 fails here, which is the DespatchDocumentId default.
           If DespatchDocumentId = 0 Then
               result.Add(New ValidateRecordResult(FieldNames.DespatchDocumentId, "Despatch Document must be specified."))
           End If
           ' Email is trimmed on assignment, so a value of only spaces is already empty when it
           ' reaches this check.
           If String.IsNullOrEmpty(Email) Then
               result.Add(New ValidateRecordResult(FieldNames.Email, "Email must be specified."))
           End If

           Return result
	End Function

	''' <summary>
	''' Adds database-based errors to the list passed in: a duplicate Entity/DespatchDocument pair
	''' in another row, and a stale ConcurTimeStamp.
	''' </summary>
	Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
           ' The VB And operator checks both flags, and the uniqueness query is skipped only when
           ' both are True.
           If Not (SkipDbUniquesness And IsNew) Then ' NOTE: Following code verifies for Natural Key of table & displays error.
               ' This filter is not cleared, so it keeps the FilterArguments constructor's default
               ' DeletedDate parameter next to the pair filters.
               Dim filterArgs As New EntityDocumentEmailAddress.FilterArguments
               With filterArgs
                   .EntityId("=") = EntityId
                   .DespatchDocumentId("=") = DespatchDocumentId
                   ' Excludes this record's own row by key, so re-saving an existing record does
                   ' not count as a duplicate of itself.
                   .Id("<>") = ID
               End With
               Dim Count As Integer
               ' Counts the matching primary keys. Any count above zero means another row already
               ' holds the same pair.
               Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(" & FieldNames.EntityDocumentEmailAddressId & ") AS Tally FROM " & TABLE_NAME & " ")
                   Count = ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCommand, 0)
               End Using

               If Count > 0 Then
                   errors.Add(New ValidateRecordResult(FieldNames.EntityDocumentEmailAddressId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
               End If
           End If

           ' Runs for every save, new or existing. An error here stops SaveRecord before any SQL
           ' is sent.
           If Not IsTimeStampCurrent() Then
               errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
           End If

       End Sub

       ''' <summary>
       ''' Asks the database whether the row at OldId still has the timestamp this object holds.
       ''' </summary>
       Public Overrides Function IsTimeStampCurrent() As Boolean
           ' The FieldNames constant is not empty, so this early return is not taken with the
           ' current column names.
           If FieldNames.ConcurTimeStamp.Length = 0 Then
               Return True
           End If

           Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
           With filterArgs
               ' Cleared so the check matches on Id and timestamp only, no matter what the row's
               ' DeletedDate is.
               .ClearFilterParameters()
               .Id("=") = OldId
               .ConcurTimeStamp("=") = ConcurTimeStamp
           End With

           Return IsTimeStampCurrent(filterArgs)
       End Function

#End Region

#Region " Delete "
       ''' <summary>
       ''' Deletes one record by key. Web and WebService clients call the provider. Other clients
       ''' open the record, run the pre-delete checks and the child deletion, then run the base
       ''' delete command, audit and broadcast.
       ''' </summary>
       Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
           ' A key equal to the Integer 0 is refused before any call is made.
           If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Concat("Unable to delete ", ClassNameAsWords, " & record where EntityDocumentEmailAddressId has not been specified."))

           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService :
                   Dim prevResult As IMethodResult = New Torvovia.Core.MethodResult
                   If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, prevResult.ErrorMessage) Then
                       ' ** Raise a Torvovia Data Object Event for the Records changes. ** '
                       If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Removed, value)

                       prevResult.Result = IMethodResult.MethodResultStatus.Successful
                   Else
                       prevResult.Result = IMethodResult.MethodResultStatus.ServerError
                   End If
                   Return prevResult

               Case Else
                   Dim result As IMethodResult
                   Dim filterArgs As EntityDocumentEmailAddress.FilterArguments
                   Try
                       ' Loading the record first fills DeletedDate for the test below and makes
                       ' the audit describe the deleted row.
                       result = OpenRecord(value)
                       If (result.Result <> IMethodResult.MethodResultStatus.Successful) Then
                           ' A record whose DeletedDate is before the server date, with
                           ' EnforceDelete off, is treated as already deleted and reported as
                           ' successful without running the delete.
                           Return result
                       ElseIf DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And (EnforceDelete = False) Then
                           'it was already soft deleted
                           Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                       End If

                       ' Called with ignoreWarnings True, so warnings do not block the delete. The
                       ' call also sets EnforceDelete on this object.
                       result = DeleteRecordOK(value, True)
                       If (result.Result <> IMethodResult.MethodResultStatus.Successful) Then
                           Return result
                       End If

                       ' The key is converted to Integer here, so a key that cannot be converted
                       ' ends up in the Catch below.
                       result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                       If (result.Result <> IMethodResult.MethodResultStatus.Successful) Then
                           Return result
                       End If

                       filterArgs = New EntityDocumentEmailAddress.FilterArguments
                       With filterArgs
                           .ClearFilterParameters()
                           .Id("=") = CType(value, Integer)
                       End With
                       ' The base CreateDeleteDbCommand builds the statement from a filter holding
                       ' only this Id.
                       Using dbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                           ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                       End Using

                       ' The flag is set only after the command has run. Audit and broadcast
                       ' follow in that order.
                       RecordIsDeleted = True
                       DeleteRecordAudit()

                       ' ** Raise a Torvovia Data Object Event for the Records changes. ** '
                       If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Removed, value)
                       Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                   Catch ex As Exception
                       ' SqlExceptions with this Number are reworded by
                       ' CreateForeignKeyConstraintErrorMessage. Every other failure gets the
                       ' generic text below.
                       If TypeOf (ex) Is SqlException Then
                           If DirectCast(ex, SqlException).Number = 547 Then
                               Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                           End If
                       End If
                       Return New MethodResult("Error Deleting 'Entity Document Email Address' Record: " & ex.Message, ex)
                   End Try
           End Select
       End Function
	''' <summary>
	''' Hands the ids to the base batch delete with a new instance of this class built from
	''' mSysArgs.
	''' </summary>
	Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
		Return DeleteRecordsByIds(New EntityDocumentEmailAddress(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
	End Function

	''' <summary>
	''' Uses a new FilterArguments that still holds the constructor's default DeletedDate parameter,
	''' with broadcasting off and warnings not ignored.
	''' </summary>
	Public Overrides Function DeleteAllRecords() As IMethodResult
           Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
           Return DeleteRecordsByFilterArguments(filterArgs, False, False)
	End Function

	''' <summary>
	''' This table has no child records. The method returns Successful, so DeleteRecord always
	''' continues past this step.
	''' </summary>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		Try
               Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
           Catch ex As Exception
               Return New MethodResult("Error deleting child records for Entity Document Email Address", ex)
           End Try
	End Function

	''' <summary>
	''' Pre-delete check. Web and WebService clients ask the provider, which can fill the error and
	''' warning messages. Other clients only test the messages on a result object created inside
	''' this method.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
		Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
		' Set on every call, including calls that report failure.
		EnforceDelete = True

		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService :
				If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
					result.Result = IMethodResult.MethodResultStatus.Successful
				Else
					result.Result = IMethodResult.MethodResultStatus.Failed
				End If
				Return result

			Case Else
				' An error message blocks the delete even when warnings are ignored. With no
				' error, ignoreWarnings True gives Successful, and otherwise a warning message
				' returns the result still marked Failed.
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

	''' <summary>
	''' Shared start for the by-column delete methods. When EnforceDelete is set, the parameters are
	''' cleared, including the default DeletedDate one that the constructor added.
	''' </summary>
	Private Function GetDeleteFilterArguments() As EntityDocumentEmailAddress.FilterArguments
		Dim filterArgs As New EntityDocumentEmailAddress.FilterArguments
		If (EnforceDelete) Then
			filterArgs.ClearFilterParameters()
		End If

		Return filterArgs
	End Function

       ''' <summary>
       ''' Deletes every row for one EntityId through the base filter delete.
       ''' </summary>
       Public Function DeleteRecordsByEntityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
           Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = GetDeleteFilterArguments()
           filterArgs.EntityId("=") = value

           Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
       End Function
       ''' <summary>
       ''' Deletes every row for one DespatchDocumentId in the same way as DeleteRecordsByEntityId.
       ''' </summary>
       Public Function DeleteRecordsByDespatchDocumentId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
           Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = GetDeleteFilterArguments()
           filterArgs.DespatchDocumentId("=") = value

           Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
       End Function

	''' <summary>
	''' Undeletes a record by loading it into a separate instance, clearing DeletedDate and saving,
	''' then hands the original deletion time to ReActivateChildRecords. Failures throw
	''' ApplicationException rather than returning a result.
	''' </summary>
	Public Overrides Sub ReActivateRecord(ByVal value As Object)
		If FieldNames.DeletedDate.Length > 0 Then
			' A separate instance is used, so this object's own mDataRow is not changed by the
			' reactivation.
			Dim dbRecord As New EntityDocumentEmailAddress(mSysArgs, mDbTransaction)
			Dim result As IMethodResult = dbRecord.OpenRecord(value)

               If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                   Throw New ApplicationException(result.ErrorMessage)
               End If

               ' A deletion at 10:30 gives 10:29, which is what ReActivateChildRecords receives.
               Dim originalDeletedDate As Date = dbRecord.DeletedDate.AddMinutes(-1)	' Move back 1 minute

               dbRecord.DeletedDate = Constants.EmptyDateValue		' Clear the DeletedDate so that the saveRecord method works.
               ' Goes through the full SaveRecord, so the uniqueness and timestamp checks apply to
               ' the reactivated row too.
               result = dbRecord.SaveRecord()
               If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                   Throw New ApplicationException(result.ErrorMessage)
               End If

               ReActivateChildRecords(value, originalDeletedDate)
           End If
       End Sub

	''' <summary>
	''' Empty because this table has no child records to reactivate.
	''' </summary>
	Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

	End Sub
#End Region

#Region " Lists "


	''' <summary>
	''' Returns all rows that match a new FilterArguments, so the default DeletedDate parameter
	''' applies.
	''' </summary>
	Public Function EntityDocumentEmailAddresss() As System.Linq.IQueryable(Of EntityDocumentEmailAddress)
		Return EntityDocumentEmailAddresss(New EntityDocumentEmailAddress.FilterArguments)
       End Function
       ''' <summary>
       ''' Runs the plain SELECT with the given filters and wraps each result row in its own
       ''' instance through OpenRecordByDataRow.
       ''' </summary>
       Private Function EntityDocumentEmailAddresss(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of EntityDocumentEmailAddress)
           Dim results As New List(Of EntityDocumentEmailAddress)

           Dim sql As String = "SELECT " _
           & " EntityDocumentEmailAddressId" _
           & ", EntityId" _
           & ", DespatchDocumentId" _
           & ", Email" _
           & ", DeletedDate" _
           & ", CreatedDateTime" _
           & ", ConcurTimeStamp" _
           & " FROM " & TABLE_NAME

           Dim sqlWhere As String = String.Empty

           Dim dat As DataTable
           ' The WHERE text comes from filterArgs inside Data.CreateCommand. The sqlWhere passed
           ' in is empty.
           Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
               dat = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
           End Using

           For Each datRow As DataRow In dat.Rows
			' Each row gets its own instance that shares this object's mSysArgs and transaction,
			' so lazy Entity and DespatchDocument reads on it run in the same transaction.
			Dim record As New EntityDocumentEmailAddress(mSysArgs, mDbTransaction)
               record.OpenRecordByDataRow(datRow)
               results.Add(record)
           Next

           ' AsQueryable over an in-memory array means any further LINQ runs on the loaded
           ' objects, not as SQL.
           Return results.ToArray.AsQueryable
       End Function
       ''' <summary>
       ''' Lists with a new FilterArguments, so only the default DeletedDate parameter applies.
       ''' </summary>
       Public Overrides Function ListAsDataTable() As DataTable
		Return ListAsDataTable(New EntityDocumentEmailAddress.FilterArguments)
	End Function

	''' <summary>
	''' Returns the list grid data. Web and WebService clients get it from the provider. Other
	''' clients run LIST_SQL with the WHERE built from filterArgs and LIST_SQL_ORDER_BY.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService :
                   Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

				Case Else		'Client, ClientToGo
					Dim sql As String, orderBy As String, groupBy As String
					' Only an empty OptionalStringArgument is supported. Any other value throws
					' SystemException before SQL is built.
					Select Case filterArgs.OptionalStringArgument
						Case ""
							sql = LIST_SQL
							orderBy = LIST_SQL_ORDER_BY
							groupBy = ""
						Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
					End Select

					' The WHERE text is built from the filter's stored parameters and passed to
					' CreateCommand next to the fixed SELECT and ORDER BY.
					Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
					Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBy, groupBy)
						Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
					End Using
		End Select
	End Function

	''' <summary>
	''' Combo data with the default filter.
	''' </summary>
	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New EntityDocumentEmailAddress.FilterArguments)
	End Function

	''' <summary>
	''' Builds the ID and Entity name columns for a combo. The LEFT OUTER JOIN keeps rows whose
	''' Entity is missing, and they show a NULL name.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

		Dim sql As String
		Dim orderBySql As String
		Dim groupBySql As String

           Select Case filterArgs.OptionalStringArgument
               Case ""
                   groupBySql = ""
                   orderBySql = ""

                   sql = "SELECT " _
                   & " [dbo].[EntityDocumentEmailAddress].EntityDocumentEmailAddressId As [ID], " _
                   & "[dbo].[Entity].EntityName AS [Entity] " _
                   & "FROM [dbo].[EntityDocumentEmailAddress]  " _
                   & "LEFT OUTER JOIN [dbo].[Entity] ON [dbo].[EntityDocumentEmailAddress].EntityId = [dbo].[Entity].EntityId"

                   ' This replaces the empty orderBySql set above, so combo rows sort by entity
                   ' name.
                   orderBySql = " ORDER BY dbo.Entity.EntityName ASC"

               Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
           End Select

           Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
           Return FetchListForComboControl(filterArgs, sql, whereSql, orderBySql, groupBySql)

       End Function

       ''' <summary>
       ''' Checks whether a row is unique within a DataTable on the natural key EntityId plus
       ''' DespatchDocumentId, which is the same pair ValidateRecordUsingDatabase checks.
       ''' </summary>
       Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
           Dim testFields() As String = {FieldNames.EntityId _
               , FieldNames.DespatchDocumentId _
               }
           ' Translates the field names into the names mapped for the table's columns before the
           ' uniqueness test runs.
           testFields = GetMappedFieldNames(testFields)
           Return Data.IsRecordUniqueInDataTable(datTable, row, testFields)
       End Function

       ''' <summary>
       ''' Forwards with an empty caller ORDER BY.
       ''' </summary>
       Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
           Dim orderBySql As String = String.Empty
           Return FetchList(filterArgs, orderBySql)
       End Function
       ''' <summary>
       ''' Builds the full list with joined names. The INNER JOINs drop any row whose Entity or
       ''' DespatchDocument has no match, unlike the LEFT JOINs used by ListAsDataTable.
       ''' </summary>
       Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
		' A Nothing filter is replaced by a new FilterArguments, so the default DeletedDate
		' parameter applies.
		If filterArgs Is Nothing Then
               filterArgs = New EntityDocumentEmailAddress.FilterArguments
           End If

           Dim sql As String
           Dim sqlWhere As String
           Dim sqlOrderBy As String

           Dim optionalArg As String = filterArgs.OptionalStringArgument
           Select Case optionalArg
               Case ""
                   sql = "SELECT [dbo].[EntityDocumentEmailAddress].EntityDocumentEmailAddressId AS [ID]" _
                   & ", dbo.Entity.EntityId" _
                   & ", dbo.Entity.EntityName AS [Entity]" _
                   & ", dbo.DespatchDocument.DespatchDocumentId" _
                   & ", dbo.DespatchDocument.DespatchDocumentDescription AS [Despatch Document]" _
                   & ", [dbo].[EntityDocumentEmailAddress].Email AS [Email]" _
                   & ", [dbo].[EntityDocumentEmailAddress].DeletedDate AS [Deleted Date]" _
                   & ", [dbo].[EntityDocumentEmailAddress].ConcurTimeStamp AS [Concur Time Stamp]" _
                   & " FROM [dbo].[EntityDocumentEmailAddress] " _
                    & " INNER JOIN dbo.Entity ON [dbo].[EntityDocumentEmailAddress].[EntityId] = dbo.Entity.[EntityId]" _
                   & " INNER JOIN dbo.DespatchDocument ON [dbo].[EntityDocumentEmailAddress].[DespatchDocumentId] = dbo.DespatchDocument.[DespatchDocumentId]"
                   sqlOrderBy = ""

               Case Else : Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
           End Select
           sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

           ' Both the caller's orderBySql and the empty sqlOrderBy are passed to the base
           ' FetchList overload.
           Return FetchList(filterArgs, sql, sqlWhere, orderBySql, sqlOrderBy)

       End Function

       ''' <summary>
       ''' Only Web and WebService clients can fetch datasets, through the provider. Locally no
       ''' fetch names are defined, so every name throws SystemException.
       ''' </summary>
       Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                   Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
               Case Else
                   Select Case fetchName
                       Case Else
                           Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                   End Select
           End Select
       End Function

	''' <summary>
	''' Web and WebService clients pass the call to the provider. Locally no method names are
	''' handled, so the call returns False with errmsg naming the method and type.
	''' </summary>
	Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
		Select Case mSysArgs.ClientType
			Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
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
       ''' Works like the string overload but takes a DataSet. Local calls return False with errMsg
       ''' set.
       ''' </summary>
       Public Overrides Function PerformGenericOperation(ByVal fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
           Select Case mSysArgs.ClientType
               Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebService
                   Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
               Case Else
                   Select Case fetchName
                       Case Else
                           errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                           Return False
                   End Select
           End Select
       End Function

       ''' <summary>
       ''' Lists every row as separate objects, passing Nothing as the filter.
       ''' </summary>
       Public Function ListAsEntityDocumentEmailAddresss() As List(Of EntityDocumentEmailAddress)
           Return ListAsEntityDocumentEmailAddresss(Nothing)
       End Function
       ''' <summary>
       ''' Same query and row wrapping as EntityDocumentEmailAddresss, but returns a List instead of
       ''' an IQueryable.
       ''' </summary>
       Private Function ListAsEntityDocumentEmailAddresss(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of EntityDocumentEmailAddress)
           Dim results As New List(Of EntityDocumentEmailAddress)

           Dim sql As String = "SELECT " _
           & " EntityDocumentEmailAddressId" _
           & ", EntityId" _
           & ", DespatchDocumentId" _
           & ", Email" _
           & ", DeletedDate" _
           & ", CreatedDateTime" _
           & ", ConcurTimeStamp" _
           & " FROM " & TABLE_NAME

           Dim sqlWhere As String = String.Empty

           Dim dat As DataTable
           Using dbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, sqlWhere)
               dat = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
           End Using

           For Each datRow As DataRow In dat.Rows
               Dim record As New EntityDocumentEmailAddress(mSysArgs, mDbTransaction)
               record.OpenRecordByDataRow(datRow)
               results.Add(record)
           Next

           Return results
       End Function
       ''' <summary>
       ''' Rows for one EntityId whose DeletedDate is on or after the given date.
       ''' </summary>
       Public Function EntityDocumentEmailAddresssByEntityId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of EntityDocumentEmailAddress)
           Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
           filterArgs.DeletedDate(">=") = deletedDate
           filterArgs.EntityId("=") = value

           Return EntityDocumentEmailAddresss(filterArgs)
       End Function

       ''' <summary>
       ''' Grid data for one EntityId with the same DeletedDate "&gt;=" filter.
       ''' </summary>
       Public Function ListAsDataTableByEntityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
           Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
           filterArgs.DeletedDate(">=") = deletedDate
           filterArgs.EntityId("=") = value

           Return ListAsDataTable(filterArgs)
       End Function

       ''' <summary>
       ''' Object list for one EntityId, with DeletedDate on or after the given date.
       ''' </summary>
       Public Function ListAsEntityDocumentEmailAddresssByEntityId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of EntityDocumentEmailAddress)
           Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
           filterArgs.DeletedDate(">=") = deletedDate
           filterArgs.EntityId("=") = value

           Return ListAsEntityDocumentEmailAddresss(filterArgs)
       End Function

       ''' <summary>
       ''' Combo data for one EntityId, with DeletedDate on or after the given date.
       ''' </summary>
       Public Function FetchListForComboControlByEntityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
           Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
           filterArgs.DeletedDate(">=") = deletedDate
           filterArgs.EntityId("=") = value

           Return FetchListForComboControl(filterArgs)
       End Function
   ''' <summary>
   ''' Rows for one DespatchDocumentId, with DeletedDate on or after the given date.
   ''' </summary>
   Public Function EntityDocumentEmailAddresssByDespatchDocumentId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of EntityDocumentEmailAddress)
     Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
   filterArgs.DeletedDate(">=") = deletedDate
     filterArgs.DespatchDocumentId("=") = value

     Return EntityDocumentEmailAddresss(filterArgs)
   End Function

   ''' <summary>
   ''' Grid data for one DespatchDocumentId with the DeletedDate "&gt;=" filter.
   ''' </summary>
   Public Function ListAsDataTableByDespatchDocumentId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
   Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
   filterArgs.DeletedDate(">=") = deletedDate
     filterArgs.DespatchDocumentId("=") = value

     Return ListAsDataTable(filterArgs)
   End Function

   ''' <summary>
   ''' Object list for one DespatchDocumentId, with DeletedDate on or after the given date.
   ''' </summary>
   Public Function ListAsEntityDocumentEmailAddresssByDespatchDocumentId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of EntityDocumentEmailAddress)
   Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
   filterArgs.DeletedDate(">=") = deletedDate
     filterArgs.DespatchDocumentId("=") = value

     Return ListAsEntityDocumentEmailAddresss(filterArgs)
   End Function

   ''' <summary>
   ''' Combo data for one DespatchDocumentId, with DeletedDate on or after the given date.
   ''' </summary>
   Public Function FetchListForComboControlByDespatchDocumentId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
   Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
   filterArgs.DeletedDate(">=") = deletedDate
     filterArgs.DespatchDocumentId("=") = value

     Return FetchListForComboControl(filterArgs)
   End Function
   ''' <summary>
   ''' Rows with DeletedDate on or after the given date, for any Entity or DespatchDocument.
   ''' </summary>
   Public Function EntityDocumentEmailAddresssByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of EntityDocumentEmailAddress)
   Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
   filterArgs.DeletedDate(">=") = value

   Return EntityDocumentEmailAddresss(filterArgs)
   End Function

   Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
   Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
   filterArgs.DeletedDate(">=") = value

   Return ListAsDataTable(filterArgs)
   End Function

   Public Function ListAsEntityDocumentEmailAddresssByDeletedDate(ByVal value As Date) As List(Of EntityDocumentEmailAddress)
   Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
   filterArgs.DeletedDate(">=") = value

   Return ListAsEntityDocumentEmailAddresss(filterArgs)
   End Function

   Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
   Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
   filterArgs.DeletedDate(">=") = value

   Return FetchListForComboControl(filterArgs)
   End Function

   ''' <summary>
   ''' Counts rows for one EntityId with DeletedDate on or after the given date, through the base
   ''' RecordCount.
   ''' </summary>
   Public Function RecordCountByEntityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
     Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
   filterArgs.DeletedDate(">=") = deletedDate
     filterArgs.EntityId("=") = value

     Return RecordCount(filterArgs)
   End Function

''' <summary>
''' Counts rows for one DespatchDocumentId with DeletedDate on or after the given date.
''' </summary>
Public Function RecordCountByDespatchDocumentId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
   Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
   filterArgs.DeletedDate(">=") = deletedDate
  filterArgs.DespatchDocumentId("=") = value

  Return RecordCount(filterArgs)
   End Function

''' <summary>
''' Counts all rows whose DeletedDate is on or after the given date.
''' </summary>
Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
   Dim filterArgs As EntityDocumentEmailAddress.FilterArguments = New EntityDocumentEmailAddress.FilterArguments
   filterArgs.DeletedDate(">=") = value

   Return RecordCount(filterArgs)
   End Function
#End Region

#End Region

#End Region

#Region " BAQ - hand written "

	''' <summary>
	''' Returns the separate addresses stored for one EntityId and DespatchDocumentId pair, or an
	''' empty list when no row matches.
	''' </summary>
	Public Function GetEmailsForDespatchDocByEntity(ByVal entityId As Integer, ByVal despatchDocumentId As Integer) As List(Of String)
		Dim result As New List(Of String)
           ' The query builder selects only the Email column of this table.
           Dim builder As RadQueryBuilder.RadQueryBuilder = RadQueryBuilderUtils.BuildQuery(New EntityDocumentEmailAddress(mSysArgs)) _
                                   .Select(Of EntityDocumentEmailAddress)(EntityDocumentEmailAddress.FieldNames.Email)
           Dim sqlWhere As String = ""
		'WHERE EDEA.EntityId = @EntityId AND EDEA.DespatchDocId = @DespatchDocId
           Dim filterArgs As New EntityDocumentEmailAddress.FilterArguments
           ' This filter is not cleared, so the default DeletedDate parameter from the
           ' FilterArguments constructor applies as well as the pair.
           filterArgs.EntityId("=") = entityId
           filterArgs.DespatchDocumentId("=") = despatchDocumentId
           Dim returnResults As List(Of String) = builder.ExecuteToList(Of String)(sqlWhere, filterArgs, False)

           ' No matching row gives an empty list instead of an error.
           If returnResults.Count = 0 Then Return result

		' Expecting only single result coz this combination of EntityId & DespatchDocId can be unique
		Dim emails() As String = returnResults(0).Replace(",", ";").Split(";")
		' Only the first row's text is used. Commas become semicolons before the split, then blank
		' parts are dropped and the rest trimmed, so "a, b; ;c" gives "a", "b" and "c".
		result = (From x In emails
				  Where Not String.IsNullOrWhiteSpace(x)
				  Select x.Trim()).ToList()

		Return result
	End Function

#End Region

End Class
