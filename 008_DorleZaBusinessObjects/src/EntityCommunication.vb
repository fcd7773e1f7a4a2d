Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.CoolstoreMap
Imports System.Linq.Expressions
Imports System.Runtime.Serialization
Imports System.Reflection
Imports System.Text

<DataContract()>
Public Class EntityCommunication
    Inherits BaseBusinessClass
    '******************************************************************************
    'Properties
    '******************************************************************************

    Public Const DISPLAY_FIELDNAME As String = ""
    Public Const ClassNameToText As String = "Entity Communication"
    Public Const TABLE_NAME As String = "[dbo].[EntityCommunication]"

    ''' <summary>
    ''' Id and EntityCommunicationId name the same column. ToArray leaves out Id so the column
    ''' is not listed twice, and its order matches OpenRecordSelect.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "EntityCommunicationId"
        Public Const EntityCommunicationId As String = "EntityCommunicationId"
        Public Const EntityId As String = "EntityId"
        Public Const EntityCommunicationTypeId As String = "EntityCommunicationTypeId"
        Public Const Detail As String = "Detail"
        Public Const Comment As String = "Comment"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Callers read rows by these column names, so a column added to the table must be
        ''' added to this select, ToArray and mDataTableInit together.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  EntityCommunicationId, EntityId, EntityCommunicationTypeId, Detail, Comment, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[EntityCommunication]"

        Public Shared Function ToArray() As String()
            Return {EntityCommunicationId, EntityId, EntityCommunicationTypeId, Detail, Comment, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class

    '******************************************************************************
    'Name:       FilterArguments
    'Purpose:    Typed filter arguments for this object
    '******************************************************************************
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Getters ignore arithOperator; it only takes effect when a value is set. An unset
        ''' filter reads as 0, "", DateTime.MinValue or Nothing, depending on the type.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(EntityCommunication.TABLE_NAME, FieldNames.EntityCommunicationId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(EntityCommunication.TABLE_NAME, FieldNames.EntityCommunicationId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property EntityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(EntityCommunication.TABLE_NAME, FieldNames.EntityId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(EntityCommunication.TABLE_NAME, FieldNames.EntityId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property EntityCommunicationTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(EntityCommunication.TABLE_NAME, FieldNames.EntityCommunicationTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(EntityCommunication.TABLE_NAME, FieldNames.EntityCommunicationTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Detail(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(EntityCommunication.TABLE_NAME, FieldNames.Detail, "")
            End Get
            Set(ByVal value As String)
                SetFilter(EntityCommunication.TABLE_NAME, FieldNames.Detail, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(EntityCommunication.TABLE_NAME, FieldNames.Comment, "")
            End Get
            Set(ByVal value As String)
                SetFilter(EntityCommunication.TABLE_NAME, FieldNames.Comment, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(EntityCommunication.TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(EntityCommunication.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Both ends of the range are set on DeletedDate in one call.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(EntityCommunication.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(EntityCommunication.TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(EntityCommunication.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(EntityCommunication.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(EntityCommunication.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(EntityCommunication.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new FilterArguments starts with a default DeletedDate condition. Lookups meant
        ''' to include deleted rows call ClearFilterParameters first.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(EntityCommunication.TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class

    Private _entity As Entity
    Private _entityCommunicationType As EntityCommunicationType

    ''' <summary>
    ''' Skips only the database uniqueness check, and only for new records. The timestamp check
    ''' still runs.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The outer joins keep rows whose entity or type cannot be found; those show null names.
    ''' FetchList uses inner joins and drops such rows.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT EntityCommunicationId,  Entity.EntityName As [Entity Entity Name],  EntityCommunicationType.EntityCommunicationTypeDescription As [Entity Communication Type Entity Communication Type Description], Detail As [Detail] FROM [dbo].[EntityCommunication] LEFT OUTER JOIN Entity ON [dbo].[EntityCommunication].EntityId = Entity.EntityId LEFT OUTER JOIN EntityCommunicationType ON [dbo].[EntityCommunication].EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeId"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY Entity.EntityName, EntityCommunicationType.EntityCommunicationTypeDescription, Detail"

    ''' <summary>
    ''' The column names and types here are the ones RecordData, InitDataRow and the property
    ''' getters index by. A default of -1 for EntityId is what the Entity property treats as no
    ''' entity.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Me.mDataTable = New DataTable
        With mDataTable
            Dim c As DataColumn
            c = New DataColumn("EntityCommunicationId", GetType(System.Int32))
            c.DefaultValue = 0
            .Columns.Add(c)
            c = New DataColumn("EntityId", GetType(System.Int32))
            c.DefaultValue = -1
            .Columns.Add(c)
            c = New DataColumn("EntityCommunicationTypeId", GetType(System.Int32))
            c.DefaultValue = 0
            .Columns.Add(c)
            c = New DataColumn("Detail", GetType(System.String))
            c.DefaultValue = ""
            .Columns.Add(c)
            c = New DataColumn("Comment", GetType(System.String))
            c.DefaultValue = ""
            .Columns.Add(c)
            ' EmptyDateValue, not DBNull, marks a live record. DeletedDate and RecordData
            ' compare against it.
            c = New DataColumn("DeletedDate", GetType(System.DateTime))
            c.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(c)
            ' No default here. AddNew fills it, and other rows may hold DBNull.
            c = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(c)
            c = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            c.DefaultValue = Nothing
            .Columns.Add(c)
        End With
    End Sub

    '******************************************************************************
    'Methods
    '******************************************************************************
#Region "Methods"
    '******************************************************************************
    'Name:       NewCommon
    'Purpose:    This function creates a new instance of the object
    '******************************************************************************
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, _
                              ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        ' Turns on soft deletion for this object, with DeletedDate as the marker column.
        Me.UsesDeletedDate = True
    End Sub

    '******************************************************************************
    'Name:       CreateFilterArguments
    'Purpose:    Create a new typed Filter Arguments
    '******************************************************************************
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    '******************************************************************************
    'Name:       GetPropertysFieldName
    'Purpose:    This function gets field name from property for use in filter arguments.
    '******************************************************************************
    Public Overloads Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim e As String
        ' Only properties that map to a stored column are accepted. The key is the name "ID",
        ' and the Entity and EntityCommunicationType object properties fall to the exception.
        Select Case m.Name
            Case "ID" : Return FieldNames.Id
            Case "EntityId" : Return FieldNames.EntityId
            Case "EntityCommunicationTypeId" : Return FieldNames.EntityCommunicationTypeId
            Case "Detail" : Return FieldNames.Detail
            Case "Comment" : Return FieldNames.Comment
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else
                e = "Using the property '" + m.Name + "' in filter expressions is not supported."
                Throw New NotSupportedException(e)
        End Select
    End Function

    '******************************************************************************
    'Name:      GenericUIEnabled
    'Purpose:    Specifies if the object has the generic user interface enabled.
    '******************************************************************************
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    '******************************************************************************
    'Name:       Overrides.ToString
    'Purpose:    use your primary key or unique key in the create ToString function
    '******************************************************************************
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function


    '******************************************************************************
    'Name:       UniqueDescription
    'Purpose:    use your primary key or unique key in the create ToString function
    '******************************************************************************

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' Reading Entity and EntityCommunicationType can open records from the database
            ' and throws ApplicationException if either id cannot be opened. ToString
            ' therefore has the same cost and can fail the same way.
            Dim sb As New System.Text.StringBuilder
            Dim sJoinString As String

            'Join in the entity
            sJoinString = ", "
            ' The separator is only added once something has been written. An entity "A", type
            ' "Phone" and detail "123" give "A, Phone, 123", and an empty entity description
            ' gives "Phone, 123".
            If (sb.Length > 0) Then sb.Append(sJoinString)
            sb.Append(Entity.UniqueDescription)
            'Join in the entitycommunicationtype
            sJoinString = ", "
            If (sb.Length > 0) Then sb.Append(sJoinString)
            sb.Append(EntityCommunicationType.UniqueDescription)
            'Join in the detail field
            sJoinString = ", "
            If (sb.Length > 0) Then sb.Append(sJoinString)
            sb.Append(Me.Detail)

            Return sb.ToString
        End Get
    End Property

    '******************************************************************************
    'Name:       FindMember
    'Purpose:    return the member name to be used in the find
    '******************************************************************************
    Public Overrides ReadOnly Property FindMember As String
        Get
            'return the member name to be used in the find
            'eg: BySerialNumber
            Return ""
        End Get
    End Property

    '******************************************************************************
    'Name:       PrimaryKeyFieldname
    'Purpose:    return the field for the primary key of this object
    '******************************************************************************
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.EntityCommunicationId
        End Get
    End Property

    '******************************************************************************
    'Name:       ValueMember
    'Purpose:    return the field to be used as the value field
    '******************************************************************************
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.EntityCommunicationId
        End Get
    End Property

    '******************************************************************************
    'Name:       DisplayMember
    'Purpose:    return the field to be used as the display tag
    '******************************************************************************
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    '******************************************************************************
    'Name:       TableName
    'Purpose:    return the table name
    '******************************************************************************
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    '******************************************************************************
    'Name:       OpenRecordSelect
    'Purpose:    This function returns the SQL Select statement to be used
    '                   when opening a record.
    '******************************************************************************
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function


    '******************************************************************************
    'Name:       RecordData (Property)
    'Purpose:    populate a data row using this objects properites
    '******************************************************************************
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' The getter and setter round-trip through the same DataRow, so the dictionary
            ' keys are the column names from mDataTableInit.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Make sure there is a data row
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' Set the state of the object
            OldId = Me.ID
            ' An id of 0 marks the loaded data as new, so the next save inserts it.
            mbIsNew = CInt(mDataRow(FieldNames.EntityCommunicationId)) = 0
            ' Set The deleted flag
            RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    '******************************************************************************
    'Name:       HasUpdate
    'Purpose:    This function returns true if this objects current fields are unequal
    '            to the original fields.
    '******************************************************************************
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    '******************************************************************************
    'Name:       ID(property)
    'Purpose:    This function returns the unique identifier for this object
    '
    'Note I can look at the dataRow before assigning a value to my unique identifier.
    'This property must be implemented by child classes.
    '******************************************************************************
    Public Overrides Property ID As Object
        Get
            ' DBNull is reported as 0, the same value OpenRecord and DeleteRecord treat as not
            ' specified.
            Return If(IsDBNull(mDataRow(Me.PrimaryKeyFieldName)), 0, mDataRow(Me.PrimaryKeyFieldName))
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reads back
            ' as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(Me.PrimaryKeyFieldName) = DBNull.Value
            Else
                mDataRow(Me.PrimaryKeyFieldName) = value
            End If
        End Set
    End Property

    <DisplayName("Entity")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.EntityId)> _
    <Required(ErrorMessage:="Entity is required")> _
    <UIHint("DDLEntitys")> _
    <RadListFilterAttribute(True, 0)> _
    Public Property EntityId() As Integer
        Get
            Return mDataRow(FieldNames.EntityId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.EntityId) = Value
        End Set
    End Property

    '******************************************************************************
    'Name:       Entity (property)
    'Purpose:    Get a single Entity object.
    '                    Store for any further references.
    '******************************************************************************
    Public ReadOnly Property Entity() As Entity
        Get
            ' The related Entity is created once and cached. Later reads reuse it and only
            ' reopen it when EntityId no longer matches the cached ID.
            If _entity Is Nothing Then
                _entity = New Entity(mSysArgs, mDbTransaction)
                _entity.AddNew()
            End If
            With _entity
                If CInt(.ID) = EntityId Then
                    'Do nothing
                ElseIf EntityId = -1 Then
                    .AddNew()
                Else
                    Dim mr As IMethodResult
                    mr = .OpenRecord(EntityId)
                    If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                        ' The cache is cleared so the next read tries again instead of
                        ' returning a half-opened object. The With block still holds the old
                        ' reference, so ClassNameAsWords in the message below reads from it.
                        _entity = Nothing
                        Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                    End If
                End If
            End With
            Return _entity
        End Get
    End Property

    <DisplayName("Type")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.EntityCommunicationTypeId)> _
    <Required(ErrorMessage:="Type is required")> _
    <UIHint("DDLEntityCommunicationTypes")> _
    Public Property EntityCommunicationTypeId() As Integer
        Get
            Return mDataRow(FieldNames.EntityCommunicationTypeId)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(FieldNames.EntityCommunicationTypeId) = Value
        End Set
    End Property

    '******************************************************************************
    'Name:       EntityCommunicationType (property)
    'Purpose:    Get a single EntityCommunicationType object.
    '                    Store for any further references.
    '******************************************************************************
    Public ReadOnly Property EntityCommunicationType() As EntityCommunicationType
        Get
            ' Same caching as Entity. The EntityCommunicationTypeId column defaults to 0, not
            ' -1, so the blank branch below is reached only when -1 is set explicitly.
            If _entityCommunicationType Is Nothing Then
                _entityCommunicationType = New EntityCommunicationType(mSysArgs, mDbTransaction)
                _entityCommunicationType.AddNew()
            End If
            With _entityCommunicationType
                If CInt(.ID) = EntityCommunicationTypeId Then
                    'Do nothing
                ElseIf EntityCommunicationTypeId = -1 Then
                    .AddNew()
                Else
                    Dim mr As IMethodResult
                    mr = .OpenRecord(EntityCommunicationTypeId)
                    If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                        ' The cache is cleared before throwing, so a later read retries the
                        ' open. The With reference keeps ClassNameAsWords available for the
                        ' message.
                        _entityCommunicationType = Nothing
                        Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                    End If
                End If
            End With
            Return _entityCommunicationType
        End Get
    End Property

    <DisplayName("Detail")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.Detail)> _
    <StringLength(100)> _
    Public Property Detail() As String
        Get
            Return mDataRow(FieldNames.Detail)
        End Get
        Set(ByVal Value As String)
            ' The VB Trim returns "" for Nothing, so this setter never stores a null Detail.
            ' Surrounding spaces are dropped before the value reaches the uniqueness check.
            mDataRow(FieldNames.Detail) = Trim(Value)
        End Set
    End Property

    <DisplayName("Comment")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.Comment)> _
    <DataTypeAttribute(DataType.MultilineText)> _
    Public Property Comment() As String
        Get
            Return mDataRow(FieldNames.Comment)
        End Get
        Set(ByVal Value As String)
            ' As with Detail, Nothing becomes "" and surrounding spaces are removed.
            mDataRow(FieldNames.Comment) = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As DateTime)
            ' Date.MinValue and EmptyDateValue both mean not deleted. Normalising first keeps
            ' a single stored form and makes the RecordIsDeleted flag below agree with it.
            If Value = Date.MinValue Then Value = Constants.EmptyDateValue
            Me.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property

    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The column has no default, so a row not created by AddNew can hold DBNull. It is
            ' reported as Date.MinValue rather than raising a cast error.
            Return If(IsDBNull(mDataRow(FieldNames.CreatedDateTime)), Date.MinValue, mDataRow(FieldNames.CreatedDateTime))
        End Get
    End Property

    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull becomes Nothing, which the update sends as the stamp to compare.
            Return If(IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)), Nothing, mDataRow(FieldNames.ConcurTimeStamp))
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

    '******************************************************************************
    'Name:       AddNew
    'Purpose:    This function initialises the object as a new record.
    '******************************************************************************
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' The new row takes its defaults from mDataTableInit, which leaves CreatedDateTime
        ' empty, so it is set here.
        mDataRow = CreateDataRow()
        ' This is the local clock of the caller. The insert does not write CreatedDateTime, so
        ' the value set here stays in the object only until the record is reopened.
        mDataRow(FieldNames.CreatedDateTime) = Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    '******************************************************************************
    'Name:       Clone
    'Purpose:    This function turns the current record into a new unsaved copy.
    '******************************************************************************
    Public Overrides Sub Clone()
        ' All fields, including DeletedDate and the stamp, are kept. Setting ID to 0 with
        ' mbIsNew makes the next save an insert, and the insert never sends the copied stamp.
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.EntityCommunicationId) = 0
    End Sub

    '******************************************************************************
    '
    ' FIND AND OPEN FUNCTIONS
    '
    '******************************************************************************
    '******************************************************************************
    'Name:       RecordExists
    'Purpose:    This function determines if a record exists using the specified filterArgs.
    '******************************************************************************
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    '******************************************************************************
    'Name:       RecordExists
    'Purpose:    This function checks for the existence of a record based on the
    '               specified Integer Id (EntityCommunicationId).
    '******************************************************************************
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull returns False without a query. Other values go through CInt, which raises an
        ' exception for values that are not numeric.
        If IsDBNull(value) Then
            Return False
        Else
            Dim fArgs As FilterArguments
            fArgs = New FilterArguments
            With fArgs
                'Get the record regardless of DeletedDate
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return RecordExists(fArgs)
        End If
    End Function

    '******************************************************************************
    'Name:       InitDataRowWithDefaults
    'Purpose:    This function initializes the defaults for a data row. This
    '                   is used when creating new records to be written to the database
    '                   as a dataRow.
    '******************************************************************************
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim blank As DataRow
        ' The blank row comes from a new instance's table, so defaults are the mDataTableInit
        ' ones and not this object's current values.
        blank = New EntityCommunication(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, blank, FieldNames.ToArray)
    End Sub

    '******************************************************************************
    'Name:       GetIdByCode
    'Purpose:    This function returns the PrimaryKey when given the codeCode. If not found,
    '               the IdIfNotFound will be returned.
    '******************************************************************************
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    '******************************************************************************
    'Name:       GetFieldNames
    'Purpose:    This function returns the field names of this object
    '******************************************************************************
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    '******************************************************************************
    'Name:       OpenRecord
    'Purpose:    This function gets the specified record (EntityCommunicationId = value)
    '                   and populates the object's properties.
    '******************************************************************************
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Make sure we have something to open
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        ' CInt(Nothing) is 0, so Nothing also gets the failed result above, while DBNull
        ' raises an exception in CInt.
        Dim fArgs As FilterArguments
        ' We will use the filter arguments method here to open our objects
        fArgs = New FilterArguments
        With fArgs
            'Get the record regardless of DeletedDate
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        ' Call a method that uses a filter arguments object to
        ' actually open the record
        Return OpenRecordByFilterArguments(fArgs)
    End Function

    '******************************************************************************
    'Name:       OpenRecordByFilterArguments
    'Purpose:    Open the record(s) fitting the filter arguments criteria
    '******************************************************************************
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    '******************************************************************************
    'Name:       OpenRecordByEntityIdEntityCommunicationTypeIdDetail
    'Purpose:    This function opens the record only if a record exists for the
    '                   specified EntityId, EntityCommunicationTypeId and Detail, otherwise
    '                   it fails (no new is done).
    '******************************************************************************
    Public Function OpenRecordByEntityIdEntityCommunicationTypeIdDetail(ByVal entityId As Integer, ByVal entityCommunicationTypeId As Integer, ByVal detail As String) As IMethodResult
        Dim fArgs As FilterArguments
        'Open if the specified values exist
        fArgs = New FilterArguments
        With fArgs
            ' The default DeletedDate filter is cleared, so a soft-deleted record with the
            ' same key is opened too.
            .ClearFilterParameters()
            .EntityId("=") = entityId
            .EntityCommunicationTypeId("=") = entityCommunicationTypeId
            .Detail("=") = detail
        End With
        Return OpenRecordByFilterArguments(fArgs)
    End Function


    '******************************************************************************
    'Name:       RecordExistsForEntityIdEntityCommunicationTypeIdDetail
    'Purpose:    This function checks if a record exists for the
    '                   specified EntityId, EntityCommunicationTypeId and Detail
    '******************************************************************************
    Public Function RecordExistsForEntityIdEntityCommunicationTypeIdDetail(ByVal entityId As Integer, ByVal entityCommunicationTypeId As Integer, ByVal detail As String) As Boolean
        Dim fArgs As FilterArguments
        'Open if the specified values exist
        fArgs = New FilterArguments
        ' Deleted records are counted as well, since the default DeletedDate filter is
        ' cleared.
        With fArgs
            .ClearFilterParameters()
            .EntityId("=") = entityId
            .EntityCommunicationTypeId("=") = entityCommunicationTypeId
            .Detail("=") = detail
        End With
        Return Me.RecordExists(fArgs)
    End Function


    '******************************************************************************
    ' 
    'Name:       SaveRecord (returns MethodresultStatus)
    '
    'Purpose:    This function saves the current record. If it is a new record,
    '            then the record is inserted and a new id is assigned to the object.
    '            Otherwise, the record is updated.
    '******************************************************************************
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    '******************************************************************************
    'Name:       SaveRecord (returns MethodresultStatus)
    'Purpose:    This function saves the current record. If it is a new record,
    '            then the record is inserted and a new id is assigned to the object.
    '            Otherwise, the record is updated.
    '******************************************************************************
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim mrFinal As IMethodResult = New MethodResult
        Dim softAction As IObjectEvents.zalbeRexAction
        Dim alValidateErrors As List(Of IValidateRecordResult)

        If mbIsNew Then
            softAction = IObjectEvents.zalbeRexAction.Inserted
        Else
            softAction = IObjectEvents.zalbeRexAction.Updated
        End If

        ' For web clients the data provider does the whole save. None of the local validation,
        ' uniqueness check, timestamp read-back or audit below runs in that case.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebDev
                Dim webResult As New MethodResult
                ' Events are broadcast only when the provider reports success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, webResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(softAction, ID)
                    End If
                    webResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    webResult.Result = IMethodResult.MethodResultStatus.DataProviderFailed
                End If
                Return webResult
            Case Else
                ' Reset the ReOpenRequired Flag
                ReOpenRequired = False

                ' Validate the object. If validation errors, then reject the save.		
                alValidateErrors = ValidateRecord()

                ' Call an overload to allow for overriding of this sub. When overriding
                ' we can perform additional validations.
                ValidateRecordUsingDatabase(alValidateErrors)

                ' Validation errors are returned before the HasChanges check, so an unchanged
                ' but invalid record still reports its errors.
                If alValidateErrors.Count > 0 Then
                    ' Return a new method result with the error messages.
                    Return New MethodResult(alValidateErrors)
                ElseIf Not Me.HasChanges Then
                    ' Nothing to save
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                End If

                ' If no errors, then try to save the data.
                Try
                    Dim iNumRows As Integer

                    'If we reach this stage, then we are ready to save the record
                    Dim cmd As DbCommand
                    ' The database is only reached after validation passed and there is
                    ' something to save. An unchanged record returns OK with no audit and no
                    ' broadcast.
                    cmd = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Only the INSERT or UPDATE is counted; the trailing SELECT that fills
                    ' @ReturnId and @ConcurTimeStamp does not add to the row count, so 0 here
                    ' means the write itself matched nothing.
                    iNumRows = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)

                    'If 0 rows, check the timestamp
                    If iNumRows = 0 Then
                        ' On an update, zero rows means no row had both OldId and the stamp
                        ' this object holds. Either another save changed the stamp or the row
                        ' is gone. ReOpenRequired tells the caller to reopen before trying
                        ' again; the stale stamp is kept because the read-back below is
                        ' skipped.
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.OverridesOnlyRowAffected)
                    End If

                    'BY DEFAULT, INSERT routines, new keys are re-selected into the response parameter
                    If mbIsNew Then mDataRow(FieldNames.EntityCommunicationId) = CInt(mDb.GetParameterValue(cmd, "ReturnId"))

                    ' The constant is never empty, so the new stamp is always copied back. It
                    ' must be in place before the next update, whose WHERE compares against
                    ' it.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    End If

                    ' Perform the Audit.
                    SaveRecordAudit(softAction)

                    'This accepts all changes made to this row since AcceptChanges was last called
                    mDataRow.AcceptChanges()

                    ' The broadcast happens after AcceptChanges and after a new ID has been
                    ' stored, so listeners see the saved state and the real key.
                    If broadCastEvents Then
                        Me.Broadcast(softAction, ID)
                    End If

                    ' OldId must follow ID after every save. The next update's WHERE uses
                    ' OldId, and right after an insert it is still 0.
                    OldId = ID
                    ' mbIsNew is cleared last, so a failure anywhere above leaves the object
                    ' marked new and a retry inserts again rather than updating.
                    mbIsNew = False

                    mrFinal.Result = IMethodResult.MethodResultStatus.OK
                Catch ex As Exception
                    ' An exception skips AcceptChanges, the OldId update and the mbIsNew
                    ' reset. The row keeps its pending changes, and a retry runs the same
                    ' insert or update.
                    mrFinal = New MethodResult("Error Saving Entity Communication", ex)
                End Try
                Return mrFinal
        End Select
    End Function

    ''' <summary>
    ''' Stops at the first failed save or delete and returns that result. Work already done in
    ''' the loops is not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Dim mr As IMethodResult
        Dim iParentId As Integer
        Dim iValue As Integer
        Dim filter As FilterArguments

        Select Case mSysArgs.ClientType
            ' Web clients hand the whole checked list to the provider.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebDev
                Dim webResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, webResult.ErrorMessage) Then
                    webResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    webResult.Result = IMethodResult.MethodResultStatus.DataProviderFailed
                End If
                Return webResult
            Case Else
                iParentId = CInt(parentId)
                filter = New FilterArguments
                With filter
                    For i As Integer = 0 To checkedValues.Length - 1 'Add the newly checked data values
                        iValue = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = iValue
                        If Not RecordExists(filter) Then
                            AddNew()
                            'We proceed to call saveRecord (without broadcasting events) for this record
                            mr = SaveRecord(False)
                            'If there was a error add this to our methodResult class 
                            'for later evaluation of the routine and return results
                            If mr.Result <> IMethodResult.MethodResultStatus.OK Then Return mr
                        End If
                    Next

                    For i As Integer = 0 To unCheckedValues.Length - 1 'Delete the newly unchecked data values
                        iValue = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = iValue
                        If RecordExists(filter) Then
                            'Before we delete, enable the deletion of the record
                            EnforceDelete = True
                            'Next we delete the data record
                            mr = DeleteRecordsByFilterArguments(filter, False, True)
                            'If there was a error add this to our methodResult class 
                            'for later evaluation of the routine and return results
                            If mr.Result <> IMethodResult.MethodResultStatus.OK Then Return mr
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        End Select
    End Function

    '******************************************************************************
    'Name:       HasChanges
    'Purpose:    This function returns true if the object has unsaved changes.
    '******************************************************************************
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property


    '******************************************************************************
    'Name:       SaveRecordDbCommandCreate (InsUpd)
    'Purpose:    This function creates the DbCommand Object to be used when saving
    '            a record. Additional parameters can then be added (see SaveRecordDbCommandCreateAddParameters)
    '******************************************************************************
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim DbCmd As DbCommand
        ' The choice of command follows mbIsNew, while the parameter directions follow
        ' bIsInsert. SaveRecord passes mbIsNew for both, which keeps them in step.
        If mbIsNew Then
            'This is where we would create and perform our INSERT Command
            'New records always use the create insert dbCommand
            DbCmd = CreateInsertDbCommand(myDb)
        Else
            'This is where we would create and perform our UPDATE Command
            'Updates to existing records require that we verify the record(s)
            'have not changed since we last open the record(s). If we do
            'not verify this, then we may overwrite changes. This is called
            'concurrency. The parameter is the original Id we opened with.
            'This function will open with the original Id to insure that no
            'changes have been made to the object that would cause the Id to change.
            DbCmd = CreateUpdateDbCommand(myDb)
        End If
        ' The parameters are added after the SQL text exists, and their names must match the @
        ' placeholders in both the insert and the update.
        SaveRecordDbCommandCreateAddParameters(myDb, DbCmd, bIsInsert)
        Return DbCmd
    End Function

    '******************************************************************************
    'Name:       CreateInsertDbCommand (virtual)
    'Purpose:    functions to create the dbCommand to be used within a save routine
    '******************************************************************************
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim strSql As New System.Text.StringBuilder
        ' EntityCommunicationId, CreatedDateTime and ConcurTimeStamp are not in the column
        ' list, so their stored values come from the database, not from the object.
        strSql.Append("INSERT INTO [dbo].[EntityCommunication](")
        strSql.Append(FieldNames.EntityId)
        strSql.Append(", " & FieldNames.EntityCommunicationTypeId)
        strSql.Append(", " & FieldNames.Detail)
        strSql.Append(", " & FieldNames.Comment)
        strSql.Append(", " & FieldNames.DeletedDate)
        strSql.Append(") VALUES(")
        strSql.Append(" @" & FieldNames.EntityId)
        strSql.Append(", @" & FieldNames.EntityCommunicationTypeId)
        strSql.Append(", @" & FieldNames.Detail)
        strSql.Append(", @" & FieldNames.Comment)
        strSql.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY gives the identity created by this INSERT in this scope, so rows
        ' inserted elsewhere, by triggers for example, do not change the id returned. The
        ' stamp is read back from the new row in the same round trip.
        strSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM [dbo].[EntityCommunication] WHERE " & FieldNames.EntityCommunicationId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSql.ToString)
    End Function

    '******************************************************************************
    'Name:       CreateUpdatedbCommand
    'Purpose:    Function to create the dbCommand to be used for an update
    '******************************************************************************
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim strSQL As New StringBuilder
        Dim dbCmd As DbCommand
        strSQL.Append("UPDATE [dbo].[EntityCommunication] SET ")
        strSQL.Append(SaveRecordUpdateSQLGet())
        ' The row must match both the id the object was opened with and the stamp read at
        ' open. A change saved by anyone else in between makes this UPDATE touch 0 rows
        ' instead of overwriting it.
        strSQL.Append(" WHERE " & FieldNames.EntityCommunicationId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
        ' The second statement runs even when the UPDATE matched nothing, but SaveRecord
        ' returns before reading the parameters in that case.
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM [dbo].[EntityCommunication] WHERE " & FieldNames.EntityCommunicationId & "=@WhereId")
        dbCmd = myDb.GetSqlStringCommand(strSQL.ToString)
        ' OldId, not the current ID, picks the row, so the record updated is the one that was
        ' opened even if ID has been changed on the object since.
        myDb.AddInParameter(dbCmd, "WhereId", DbType.Int32, OldId)
        Return dbCmd
    End Function

    '******************************************************************************
    'Name:       SaveRecordDbCommandCreateAddParameters
    'Purpose:    This function adds common parameters which are the same for both
    '                   an Update and Insert statement.
    '******************************************************************************
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        Dim fldConcurTimeStamp As System.Data.SqlClient.SqlParameter

        myDb.AddInParameter(myDbCommand, FieldNames.EntityId, DbType.Int32, Me.EntityId)
        myDb.AddInParameter(myDbCommand, FieldNames.EntityCommunicationTypeId, DbType.Int32, Me.EntityCommunicationTypeId)
        myDb.AddInParameter(myDbCommand, FieldNames.Detail, DbType.String, Me.Detail)
        myDb.AddInParameter(myDbCommand, FieldNames.Comment, DbType.String, Me.Comment)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)

        ' This cast needs a SqlClient command; any other provider fails here with
        ' InvalidCastException.
        fldConcurTimeStamp = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no stamp yet, so the parameter is output only. A Clone's copied stamp
        ' is therefore never sent.
        If bIsInsert Then
            fldConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            ' An update sends the stamp read at open for the WHERE comparison and receives the
            ' new one back in the same parameter.
            fldConcurTimeStamp.Direction = ParameterDirection.InputOutput
            fldConcurTimeStamp.Value = ConcurTimeStamp
        End If
        ' The insert fills ReturnId from SCOPE_IDENTITY and the update fills it with @WhereId,
        ' so both commands need this output parameter.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    '******************************************************************************
    '
    'Name:       ValidateRecord
    'Purpose:    functions to perform validation on the current record
    '******************************************************************************
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        ' Nothing compares as 0 for an Integer, so only 0 fails here. The -1 default that
        ' mDataTableInit gives EntityId does not.
        If EntityId = Nothing Then errors.Add(New ValidateRecordResult(FieldNames.EntityId, "Entity must be specified."))
        If EntityCommunicationTypeId = Nothing Then errors.Add(New ValidateRecordResult(FieldNames.EntityCommunicationTypeId, "Type must be specified."))
        Return errors
    End Function
    ''' <summary>
    ''' This adds to the list from ValidateRecord. Any error here blocks the save in SaveRecord.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' The uniqueness check is skipped only when SkipDbUniquesness is set and the record is
        ' new. An existing record is always checked, and the timestamp check below runs in
        ' every case.
        If Not ((SkipDbUniquesness) And (Me.IsNew())) Then
            'Check the database to ensure the uniqueness of the record
            Dim fArgs As New FilterArguments
            With fArgs
                ' EntityId, EntityCommunicationTypeId and Detail together form the uniqueness
                ' key. OpenRecordByEntityIdEntityCommunicationTypeIdDetail and
                ' FetchListTestUnique use the same three fields.
                .EntityId("=") = EntityId
                .EntityCommunicationTypeId("=") = EntityCommunicationTypeId
                .Detail("=") = Detail
                ' If this is not a new record, then make sure we are not
                ' checking for the same record's id!
                ' Otherwise it will never let us save a record that exists already
                .Id("<>") = ID
            End With

            ' For a new record ID is 0, so the "<>" filter excludes no stored row and any
            ' match counts.
            Dim iTally As Integer
            ' The Using block disposes the command even when the scalar call throws. A missing
            ' result is read as 0.
            Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, fArgs, "SELECT COUNT(EntityCommunicationId) AS Tally FROM " & TABLE_NAME & " ")
                iTally = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
            End Using
            If iTally > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.EntityCommunicationId, "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If
        ' The stamp is compared even for a record that passed every other check. A mismatch
        ' rejects the save before any SQL is sent.
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub


    '******************************************************************************
    'Name:       IsTimeStampCurrent
    'Purpose:    This function checks if the current timestamp value for the specified
    '                   record is the same as the timestamp value used to open the
    '                   object. Timestamp changes when the record changes, therefore 
    '                   if the 
    '                       ConcurTimeStamp = oldConcurTimeStamp
    '                   a record is updated 
    '                       ConcurTimeStamp <> oldConcurTimeStamp
    '                    someone has updated before a save
    '                       ConcurTimeStamp <> oldConcurTimeStamp
    '
    ' Notes: In SQL the timestamp field is nullable. Because of this Torvovia
    '           does not recommend that you save a null value in your TimeSTamp Field
    '           and recommends that you clear values on save. Therefore if the database
    '           value and the old TimeStamp value is NULL, do not bother to load
    '           back the data object an compare. This may indicate a record where
    '           the declared TimeStamp to not marked not-nullable.
    '******************************************************************************
    Public Overrides Function IsTimeStampCurrent() As Boolean
        'If there is no timestamp field, then always return true
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        ' The filter looks up the row by OldId and the stamp together. A row changed since it
        ' was opened no longer matches.
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Clearing drops the default DeletedDate filter added by the constructor, so a
            ' soft-deleted row is still found by its id.
            .ClearFilterParameters()
            'We get by the primary key as an optimization
            .Id("=") = CInt(OldId)
            'Specify filter arguments
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    '******************************************************************************
    'Name:       DeleteRecord
    'Purpose:    This function deletes a record using the Id. Note, this
    '                function cannot be overriden. To execute any special
    '               delete procedures, implement DeleteRecordOK to check if
    '               conditions are ok to delete a record. DeleteOK is called
    '               immediately before execution of the delete.
    '******************************************************************************
    Public Overrides Function DeleteRecord(ByVal value As Object, _
                                                                        ByVal broadCastEvents As Boolean, _
                                                                        ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim mr As IMethodResult

        ' Equals on an Object matches only a boxed Integer 0. A Long 0 or the string "0" goes
        ' on to OpenRecord, and Nothing raises NullReferenceException here.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.EntityCommunicationId & " has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            ' For web clients the provider does the delete. EnforceDelete is handed over
            ' rather than applied locally.
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebDev
                mr = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.OK
                Else
                    mr.Result = IMethodResult.MethodResultStatus.DataProviderFailed
                End If
                Return mr
            Case Else

                Try
                    ' The record is opened so that DeletedDate, DeleteRecordOK and the audit
                    ' work on the row being deleted.
                    mr = OpenRecord(value)

                    ' A record whose DeletedDate is earlier than the server date is taken as
                    ' already deleted, and OK is returned with nothing written, unless
                    ' EnforceDelete is set. And does not short-circuit, so the server date is
                    ' fetched whenever the open succeeded.
                    If mr.Result = IMethodResult.MethodResultStatus.OK AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    End If

                    If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return mr
                    End If

                    ' The second argument is always True here, so only errors, not warnings,
                    ' can stop the delete at this step.
                    mr = DeleteRecordOK(value, True)
                    If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return mr
                    End If

                    ' DeleteChildren has no cascades at present and always returns OK.
                    mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return mr
                    End If

                    ' Clearing the filter drops the default DeletedDate condition, so the
                    ' delete command targets the row by id alone.
                    Dim fArgs As New FilterArguments
                    With fArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    'Then Delete the EntityCommunication Record 
                    Using cmd As DbCommand = CreateDeleteDbCommand(fArgs)
                        ' The affected-row count is not checked, so the steps below run even
                        ' if no row matched.
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using

                    ' Record the fact that the record is set for deletion.
                    'We open the
                    'object if needed, delete the record, and set
                    'the self destruct flag because no matter if the
                    'delete was successfull or not, the object was
                    'originally not deleted so we must successfully delete
                    'the object to call the object deleted.
                    Me.RecordIsDeleted = True

                    DeleteRecordAudit()

                    If broadCastEvents Then
                        ' The broadcast carries the value passed in, not ID.
                        Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)

                Catch ex As Exception
                    ' A foreign key violation surfaces as a SqlException. Its message is
                    ' reworded by CreateForeignKeyConstraintErrorMessage, and every other
                    ' error falls through to the generic message.
                    If TypeOf (ex) Is SqlClient.SqlException Then
                        'I've found by experience that we can't rely on the SqlException
                        'number for database logic errors in the form RAISERROR (50005, 16, 1).
                        'It always returns 50000 for that Exception. I believe any RAISE ERROR
                        'number 50000 or higher will cause this error. So we should only rely
                        'on the standard SQL Server and ODBC errors being reported. Therefore
                        ' I match based on the Sql Server Number returned for the exception.
                        If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    Return New MethodResult("Error Deleting 'Entity Communication' Record: " & ex.Message, ex)
                End Try

        End Select
    End Function

    '******************************************************************************
    'Name:       CanDeleteRecord
    'Purpose:    This function checks if the record is used in any other table
    '            If so, then it cannot be deleted.
    '            This should be coded to return a failed method result if a record
    '            is in use.
    '******************************************************************************
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Failed and is only turned to OK by the branches below.
        Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Dim errMsgBase As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebDev
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.OK
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return mr
            Case Else
                errMsgBase = "Unable to delete " & ClassNameAsWords & ". "

                If Len(mr.ErrorMessage) > 0 Then
                    Return mr
                End If
                ' Warnings are skipped only after the error message has been checked.
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                If Len(mr.WarningMessage) > 0 Then
                    Return mr
                Else
                    mr.Result = IMethodResult.MethodResultStatus.OK
                    Return mr
                End If


        End Select
    End Function

    '******************************************************************************
    'Name:       DeleteRecordsByIds
    'Purpose:    This function deletes the specified record(s) based on an array of
    '                primary key values. The default stored procedure used only supports
    '               a maximum of about 256 primary keys.
    '******************************************************************************
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, _
                             ByVal broadCastEvents As Boolean, _
                             ByVal ignoreWarnings As Boolean, _
                             ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New EntityCommunication(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    '******************************************************************************
    'Name:       DeleteAllRecords
    'Purpose:    This function deletes everything in the table matching the arguments.
    '                   This function should be used with caution. Confirmation should
    '                   be asked of the user.
    '******************************************************************************
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The constructor's DeletedDate default is kept, so only the rows it selects are
        ' deleted.
        Dim fArgs As FilterArguments = New FilterArguments
        Return Me.DeleteRecordsByFilterArguments(fArgs, False, False)
    End Function

    '******************************************************************************
    'Name:       DeleteChildren
    'Purpose:    This function can be used to implement cascade deletes using data model
    '                   relationships.
    '******************************************************************************
    Protected Overrides Function DeleteChildren(ByVal value As Object, _
                                                ByVal broadCastEvents As Boolean, _
                                                ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            'Return success
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Entity Communication", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim fArgs As New FilterArguments
        ' With EnforceDelete the default DeletedDate filter is removed, so rows that were
        ' already soft-deleted are matched as well.
        If EnforceDelete Then fArgs.ClearFilterParameters()
        Return fArgs
    End Function

    '******************************************************************************
    'Name:       DeleteRecordsByEntityId
    'Purpose:    This function deletes all records from this table matching the
    '                Entity primary key
    '******************************************************************************
    Public Function DeleteRecordsByEntityId(ByVal value As Integer, _
                                            ByVal bBroadCastEvents As Boolean, _
                                            ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fArgs As FilterArguments = GetDeleteFilterArguments()
        fArgs.EntityId("=") = value
        Return DeleteRecordsByFilterArguments(fArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    '******************************************************************************
    'Name:       DeleteRecordsByEntityCommunicationTypeId
    'Purpose:    This function deletes all records from this table matching the
    '                EntityCommunicationType primary key
    '******************************************************************************
    Public Function DeleteRecordsByEntityCommunicationTypeId(ByVal value As Integer, _
                                            ByVal bBroadCastEvents As Boolean, _
                                            ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fArgs As FilterArguments = GetDeleteFilterArguments()
        fArgs.EntityCommunicationTypeId("=") = value
        Return DeleteRecordsByFilterArguments(fArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    '******************************************************************************
    'Name:       ReActivateRecord
    'Purpose:    This function reactivates the record and children records if implemented.
    ' To reactivate the children records correctly, the original deleted date must
    ' be saved prior to resetting. When resetting the deleted date, minus 1 minute
    ' from the original deleted date will capture any other children records which
    ' were originally deleted and ensure they get reactivated.
    '******************************************************************************
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'If there is no Deleted Date field, then no need to Reactivate
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim objEntityCommunication As EntityCommunication
        Dim mr As IMethodResult
        Dim dtOriginalDeletedDate As Date

        ' A separate instance is opened and saved, so this object's own row, OldId and stamp
        ' are left untouched.
        objEntityCommunication = New EntityCommunication(mSysArgs, mDbTransaction)
        mr = objEntityCommunication.OpenRecord(value)

        If mr.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If

        ' The original date must be taken before it is cleared below. One minute earlier means
        ' children deleted in the same operation, a few seconds before the parent, still fall
        ' on or after the cut-off. For example, a parent deleted at 14:05:30 passes 14:04:30.
        dtOriginalDeletedDate = objEntityCommunication.DeletedDate.AddMinutes(-1)

        objEntityCommunication.DeletedDate = Constants.EmptyDateValue
        ' This is a full SaveRecord with validation. If an active record with the same Entity,
        ' Type and Detail already exists, the uniqueness check fails and the
        ' ApplicationException below is raised, leaving the record deleted.
        mr = objEntityCommunication.SaveRecord()

        If mr.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If

        'Reactivate any children here
        ReActivateChildRecords(value, dtOriginalDeletedDate)
    End Sub

    ''' <summary>
    ''' No child records are reactivated for this class.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region 'Methods

#Region "Data Fetching Functions"
    '******************************************************************************
    'Name:      EntityCommunications
    'Purpose:   Returns a queryable of EntityCommunication objects
    '******************************************************************************
    'Used for executing datalookups from the database
    Public Function EntityCommunications() As IQueryable(Of EntityCommunication)
        ' A fresh FilterArguments keeps the default DeletedDate condition.
        Return EntityCommunications(New FilterArguments)
    End Function

    ''' <summary>
    ''' No ORDER BY is applied, so the list order is whatever the database returns.
    ''' </summary>
    Private Function EntityCommunications(ByVal filterArgs As IFilterArguments) As IQueryable(Of EntityCommunication)
        Dim linqObjectList As New List(Of EntityCommunication)
        Dim sSQL As String
        Dim orderBySql As String
        Dim dt As DataTable
        Dim linqObject As EntityCommunication

        'Build the default SQL for the select
        sSQL = FieldNames.OpenRecordSelect
        orderBySql = String.Empty
        'Execute the command and obtain the result datatable
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, orderBySql)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        'For each row, create a RadRecord and add it to the array list
        For Each dataRow As DataRow In dt.Rows
            linqObject = New EntityCommunication(mSysArgs, mDbTransaction)
            linqObject.OpenRecordByDataRow(dataRow)
            linqObjectList.Add(linqObject)
        Next
        'Return the result.
        Return linqObjectList.ToArray.AsQueryable()
    End Function

    '******************************************************************************
    'Name:      GetDataTable
    'Purpose:    This function returns a datatable collection for a dataObject using a DELIMITED list of key values.
    '******************************************************************************
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Web clients return the provider's table, and the SQL below is never built.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebDev
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sSQL As String
        Dim orderBySql As String
        Dim defaultDeletedDateSql As String
        Dim dt As DataTable

        'If no default is selected. Get the default
        Select Case filterArgs.OptionalStringArgument
            ' Only the default list is supported. Any other OptionalStringArgument raises
            ' SystemException.
            Case ""
                sSQL = LIST_SQL
                orderBySql = LIST_SQL_ORDER_BY
                defaultDeletedDateSql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhereFromArgs As String
        sWhereFromArgs = Data.CreateWhereFromArrayList(filterArgs)
        'Execute the command and obtain the result datatable
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhereFromArgs, orderBySql, defaultDeletedDateSql)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Return dt
    End Function

    '******************************************************************************
    'Name:      GetDataTable
    'Purpose:    Fetch your unique list cannot list lookup
    '******************************************************************************
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sVisibleSQL As String
        Dim sOrderBy As String
        Dim tableDescriptor As String
        Dim sWhere As String

        'If no default is selected. Get the default
        Select Case filterArgs.OptionalStringArgument
            Case ""
                tableDescriptor = ""
                sOrderBy = ""
                ' The combo shows only ID, Entity and Type, so records differing only in
                ' Detail look alike in the list.
                sVisibleSQL = "SELECT " _
                    & " " & TABLE_NAME & "." & FieldNames.EntityCommunicationId & " As [ID]" _
                        & ", [dbo].[Entity].EntityName AS [Entity]" _
        & ", [dbo].[EntityCommunicationType].EntityCommunicationTypeDescription AS [Type]" _
                        & " FROM " & TABLE_NAME & " " _
              & " LEFT OUTER JOIN [dbo].[Entity] ON " & TABLE_NAME & ".EntityId = [dbo].[Entity].EntityId" _
           & " LEFT OUTER JOIN [dbo].[EntityCommunicationType] ON " & TABLE_NAME & ".EntityCommunicationTypeId = [dbo].[EntityCommunicationType].EntityCommunicationTypeId"

                sOrderBy = " ORDER BY dbo.Entity.EntityName ASC" _
                & ", dbo.EntityCommunicationType.EntityCommunicationTypeDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE clause is built from filterArgs, including its default DeletedDate
        ' condition.
        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sVisibleSQL, sWhere, sOrderBy, tableDescriptor)
    End Function


    '******************************************************************************
    'Name:       FetchListTestUnique
    'Purpose:    This function tests if the specified record is unique for the 
    '               fetchName specified.
    '******************************************************************************
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFieldNames As String()
        uniqueFieldNames = New String() _
        {FieldNames.EntityId, FieldNames.EntityCommunicationTypeId, FieldNames.Detail}
        ' The names are mapped first because the table being tested may use different column
        ' names than the database fields.
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

    '******************************************************************************
    'Name:       FetchList 
    'Purpose:    This function fetches a dataset for this class. It is the calling
    '               class responsibility to create the dataset.
    'Note: Generally this function should be overriden to open a dataset in a very
    '               specific way.
    '******************************************************************************
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' The ORDER BY uses the joined table names from the select in the overload below.
        orderBySql = " ORDER BY  Entity.[EntityName] ASC, EntityCommunicationType.[EntityCommunicationTypeDescription] ASC"
        Return FetchList(filterArgs, orderBySql)
    End Function

    '******************************************************************************
    'Name:       FetchList 
    'Purpose:    This function fetches a dataset for this class. It is the calling
    '               class responsibility to create the dataset.
    'Note: Generally this function should be overriden to open a dataset in a very
    '               specific way.
    '******************************************************************************
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' Nothing is replaced with default arguments, which include the DeletedDate condition.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sVisibleSQL, sWhere As String
        Dim sDefaultDeletedDateTablesSql As String

        'If no default is selected. Get the default
        Select Case filterArgs.OptionalStringArgument
            Case ""
                'The sVisibleSQL must contain a field "Id" at column 1. (EntityCommunicationId As Id)
                sVisibleSQL = "SELECT " _
& TABLE_NAME & "." & FieldNames.EntityCommunicationId & " AS [ID]" _
& ", [dbo].[Entity].EntityId" _
& ", [dbo].[Entity].EntityName AS [Entity]" _
& ", [dbo].[EntityCommunicationType].EntityCommunicationTypeId" _
& ", [dbo].[EntityCommunicationType].EntityCommunicationTypeDescription AS [Type]" _
& ", " & TABLE_NAME & "." & FieldNames.Detail & " AS [Detail]" _
& ", " & TABLE_NAME & "." & FieldNames.Comment & " AS [Comment]" _
& ", " & TABLE_NAME & "." & FieldNames.DeletedDate & " AS [Deleted Date]" _
& ", " & TABLE_NAME & "." & FieldNames.ConcurTimeStamp & " AS [Concur Time Stamp]" _
                        & " FROM " & TABLE_NAME & " " _
& " INNER JOIN dbo.[Entity] ON " & TABLE_NAME & ".[EntityId] = dbo.[Entity].[EntityId]" _
& " INNER JOIN dbo.[EntityCommunicationType] ON " & TABLE_NAME & ".[EntityCommunicationTypeId] = dbo.[EntityCommunicationType].[EntityCommunicationTypeId]"
                sDefaultDeletedDateTablesSql = ""
            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sVisibleSQL, sWhere, orderBySql, sDefaultDeletedDateTablesSql)
    End Function

    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebDev
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' No fetch names are supported locally, so every non-web call ends in
                ' SystemException.
                Select Case fetchName
                    Case Else
                        ' Some fetchNames will have to be added here
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    '******************************************************************************
    'Name:       PerformGenericOperation (fetchName)
    'Purpose:    This function can be used to implement generic dataObject operations
    ' It allows for executing any function to performed based on any data associated
    'with this data object.
    'OR Alternatively
    'Name:       PerformGenericOperation (methodName)
    'Purpose:    This function will execute a generic function
    ' passing the function either the optional paramas or object.
    ' NOTE: This version of the function also supports the optional querystring parameters
    '   If these are Using used for thhis function, then the datare always strings
    '******************************************************************************
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebDev
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                ' Every method name is rejected locally; the result is False and the reason is
                ' in errmsg.
                Select Case methodName
                    Case Else
                        ' Some method names will have to be added here
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WebDev
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        ' Some fetchNames will have to be added here
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
#End Region 'Data Fetching Functions


#Region "OBSOLETE FUNCTIONS"
    '******************************************************************************
    '
    ' LIST AS ENITITY AND LIST AS DATATABLE FUNCTIONS
    '
    '******************************************************************************
    'List As Linq functions allow returning a list of typed linq objects.
    '******************************************************************************
    'Name:       ListAsEntityCommunications
    'Purpose:    This function returns the data from an existing record as a List
    '            of strongly typed EntityCommunication Linq Objects using the
    '            filterArgs specified returning the strongly typed FilterArguments object.
    '******************************************************************************
    Public Function ListAsEntityCommunications() As List(Of EntityCommunication)
        Return ListAsEntityCommunications(Nothing)
    End Function

    Private Function ListAsEntityCommunications(ByVal filterArgs As IFilterArguments) As List(Of EntityCommunication)
        Dim EntityCommunicationList As New List(Of EntityCommunication)
        Dim sSQL As String
        Dim orderBySql As String
        Dim dt As DataTable
        Dim EntityCommunicationObj As EntityCommunication

        'Build the default SQL for the select
        sSQL = FieldNames.OpenRecordSelect
        orderBySql = String.Empty
        'Execute the command and obtain the result datatable
        Using cmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, orderBySql)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        'For each row, create a RadRecord and add it to the array list
        For Each dataRow As DataRow In dt.Rows
            EntityCommunicationObj = New EntityCommunication(mSysArgs, mDbTransaction)
            EntityCommunicationObj.OpenRecordByDataRow(dataRow)
            EntityCommunicationList.Add(EntityCommunicationObj)
        Next
        'Return the object array
        Return EntityCommunicationList
    End Function


    '******************************************************************************
    'Name:       EntityCommunicationsByEntityId
    'Purpose:    This function returns the data from an existing record as a List
    '            of strongly typed EntityCommunication Linq Objects filtered
    '            by the EntityIdastrongly typed FilterArguments object.
    '******************************************************************************
    Public Function EntityCommunicationsByEntityId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of EntityCommunication)
        Dim filterArgs As New FilterArguments
        ' The ">=" filter keeps records whose DeletedDate is on or after the given date. The
        ' constructor's default DeletedDate condition is not cleared here.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        Return EntityCommunications(filterArgs)
    End Function

    '******************************************************************************
    'Name:       EntityCommunicationsAsDataTableByEntityId
    'Purpose:    This function returns the data from an existing record as a array
    '            of strongly typed EntityCommunication Linq Objects using the
    '            filterArgs specified returning the strongly typed FilterArguments object.
    '******************************************************************************
    Public Function ListAsDataTableByEntityId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    '******************************************************************************
    'Name:       EntityCommunicationsAsCollectionByEntityId
    'Purpose:    This function returns the data from an existing record as a List
    '            of strongly typed EntityCommunication Linq Objects using the
    '            filterArgs specified returning the strongly typed FilterArguments object.
    '******************************************************************************
    Public Function ListAsEntityCommunicationsByEntityId(ByVal value As Integer, deletedDate As DateTime) As List(Of EntityCommunication)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        Return ListAsEntityCommunications(filterArgs)
    End Function


    '******************************************************************************
    'Name:       FetchListForComboControlByEntityId
    'Purpose:    This function returns a datatable collection for a dataObject using a DELIMITED list of key values.
    '******************************************************************************
    Public Function FetchListForComboControlByEntityId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    '******************************************************************************
    'Name:       EntityCommunicationsByEntityCommunicationTypeId
    'Purpose:    This function returns the data from an existing record as a List
    '            of strongly typed EntityCommunication Linq Objects filtered
    '            by the EntityCommunicationTypeIdastrongly typed FilterArguments object.
    '******************************************************************************
    Public Function EntityCommunicationsByEntityCommunicationTypeId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of EntityCommunication)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityCommunicationTypeId("=") = value
        Return EntityCommunications(filterArgs)
    End Function

    '******************************************************************************
    'Name:       EntityCommunicationsAsDataTableByEntityCommunicationTypeId
    'Purpose:    This function returns the data from an existing record as a array
    '            of strongly typed EntityCommunication Linq Objects using the
    '            filterArgs specified returning the strongly typed FilterArguments object.
    '******************************************************************************
    Public Function ListAsDataTableByEntityCommunicationTypeId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityCommunicationTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    '******************************************************************************
    'Name:       EntityCommunicationsAsCollectionByEntityCommunicationTypeId
    'Purpose:    This function returns the data from an existing record as a List
    '            of strongly typed EntityCommunication Linq Objects using the
    '            filterArgs specified returning the strongly typed FilterArguments object.
    '******************************************************************************
    Public Function ListAsEntityCommunicationsByEntityCommunicationTypeId(ByVal value As Integer, deletedDate As DateTime) As List(Of EntityCommunication)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityCommunicationTypeId("=") = value
        Return ListAsEntityCommunications(filterArgs)
    End Function


    '******************************************************************************
    'Name:       FetchListForComboControlByEntityCommunicationTypeId
    'Purpose:    This function returns a datatable collection for a dataObject using a DELIMITED list of key values.
    '******************************************************************************
    Public Function FetchListForComboControlByEntityCommunicationTypeId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityCommunicationTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    '******************************************************************************
    'Name:       EntityCommunicationsByDeletedDate
    'Purpose:    This function returns the data from an existing record as a List
    '            of strongly typed EntityCommunication Linq Objects filtered
    '            by the DeletedDateastrongly typed FilterArguments object.
    '******************************************************************************
    Public Function EntityCommunicationsByDeletedDate(ByVal value As DateTime) As IQueryable(Of EntityCommunication)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return EntityCommunications(filterArgs)
    End Function

    '******************************************************************************
    'Name:       EntityCommunicationsAsDataTableByDeletedDate
    'Purpose:    This function returns the data from an existing record as a array
    '            of strongly typed EntityCommunication Linq Objects using the
    '            filterArgs specified returning the strongly typed FilterArguments object.
    '******************************************************************************
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    '******************************************************************************
    'Name:       EntityCommunicationsAsCollectionByDeletedDate
    'Purpose:    This function returns the data from an existing record as a List
    '            of strongly typed EntityCommunication Linq Objects using the
    '            filterArgs specified returning the strongly typed FilterArguments object.
    '******************************************************************************
    Public Function ListAsEntityCommunicationsByDeletedDate(ByVal value As DateTime) As List(Of EntityCommunication)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsEntityCommunications(filterArgs)
    End Function


    '******************************************************************************
    'Name:       FetchListForComboControlByDeletedDate
    'Purpose:    This function returns a datatable collection for a dataObject using a DELIMITED list of key values.
    '******************************************************************************
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function


    '******************************************************************************
    'Name:      RecordCountByEntityId
    'Purpose:    This function returns the number of records for the type EntityId
    '******************************************************************************
    Public Function RecordCountByEntityId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityId("=") = value
        Return RecordCount(filterArgs)
    End Function


    '******************************************************************************
    'Name:      RecordCountByEntityCommunicationTypeId
    'Purpose:    This function returns the number of records for the type EntityCommunicationTypeId
    '******************************************************************************
    Public Function RecordCountByEntityCommunicationTypeId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.EntityCommunicationTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function


    '******************************************************************************
    'Name:      RecordCountByDeletedDate
    'Purpose:    This function returns the number of records for the type DeletedDate
    '******************************************************************************
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    '******************************************************************************
    'Name:       ListAsEntityCommunicationsByEntityIdAndEntityCommunicationTypeId
    'Purpose:    This function returns the records for the specified entity and
    '            communication type as a List of EntityCommunication objects.
    '******************************************************************************
    Public Function ListAsEntityCommunicationsByEntityIdAndEntityCommunicationTypeId(ByVal entityId As Integer, ByVal typeId As Integer, ByVal deletedDate As DateTime) As List(Of EntityCommunication)
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Unlike the other helpers, this one clears the default DeletedDate condition
            ' first, so only the ">=" date given applies.
            .ClearFilterParameters()
            .DeletedDate(">=") = deletedDate
            .EntityId("=") = entityId
            .EntityCommunicationTypeId("=") = typeId
        End With
        Return ListAsEntityCommunications(filterArgs)
    End Function

#End Region 'OBSOLETE FUNCTIONS

    '******************************************************************************
    '
    ' OBJECT INITIALISATION
    '
    '******************************************************************************
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New( _
        ByVal sysArgs As ISystemArguments, _
        ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

End Class
