' Every column value lives in a single DataRow, mDataRow, whose shape and defaults come from
' mDataTableInit. The typed properties read and write that row, while RecordData, AddNew, Clone
' and the OpenRecord family replace or reset it. For direct-SQL clients, saving runs
' ValidateRecord, then a database timestamp check, then an INSERT or UPDATE batch whose output
' parameters write the new key and timestamp back into the row. OldId and mbIsNew must be current
' before a save, because the UPDATE targets OldId and the insert/update choice follows mbIsNew.
' The nested FilterArguments class turns property-style settings into filter conditions, and the
' list, count, delete and By... helpers each build one and pass it to inherited query code.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Business object for one row linking a packaging material to an identifying tag. Rows are
''' soft-deleted through DeletedDate, with EmptyDateValue marking a live row, and updates are
''' guarded by ConcurTimeStamp. Hosted clients route reads and writes through DalvaVanProvider, and
''' other clients run SQL directly.
''' </summary>
<DataContract()> _
Public Class PackagingMaterialToPackagingTag
    Inherits BaseBusinessClass
    ''' <summary>
    ''' The same string is also the column name for PackagingMaterialId: the filter, the INSERT
    ''' column list, the command parameter and the in-memory data table column all use it, so
    ''' changing it changes the column every one of those names.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackagingMaterialId"    ' Must specify like this: [dbo].[PackagingMaterialToPackagingTag].[PackagingMaterialId]
    Public Const ClassNameToText As String = "Packaging Material To Packaging Tag"
    ''' <summary>
    ''' Serves as the table key for each SetFilter and GetFilterValue call in FilterArguments and in
    ''' the RadPropertyKey attributes, and it matches the table named literally in the SQL strings
    ''' below.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PackagingMaterialToPackagingTag]"

    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added as a validation error by ValidateRecordUsingDatabase when IsTimeStampCurrent reports
    ''' that the stored timestamp no longer matches the one held in this object.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Collects filter conditions keyed by table and column. The list, count, open, exists and
    ''' delete methods of the outer class build one of these and hand it to inherited query code.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new instance starts with the default DeletedDate parameter for this table.
            ' Callers that want only their own conditions call ClearFilterParameters first, as
            ' OpenRecord and RecordExists do.
            AddDefaultDeletedDateParameter(TABLE_NAME, PackagingMaterialToPackagingTag.FieldNames.DeletedDate)
        End Sub


        ''' <summary>
        ''' The optional operator acts as an index, so callers write .Id("=") = 5 or .Id("&gt;") =
        ''' 5. The getter reads back the value stored under the same table and column that the
        ''' setter wrote.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialToPackagingTagId, DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackagingMaterialToPackagingTagId, 0)
            End Get
        End Property

        Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal Value As Integer)
                ' Uses DISPLAY_FIELDNAME, which holds the same text as
                ' FieldNames.PackagingMaterialId, so this filters the PackagingMaterialId column.
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
        End Property

        Public Property IdentifyingTagId(Optional ByVal arithOperator As String = "=") As Integer
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.IdentifyingTagId, DbType.Int32, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.IdentifyingTagId, 0)
            End Get
        End Property

        ''' <summary>
        ''' The By... helpers below set this with "&gt;=", so it selects rows whose DeletedDate
        ''' falls on or after the given date.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
            End Get
        End Property

        ''' <summary>
        ''' Sets a from/to condition on DeletedDate through the inherited SetDateRange instead of a
        ''' single operator comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The value is a byte array sent as DbType.Binary. IsTimeStampCurrent pairs it with Id to
        ''' ask whether the stored row still carries the timestamp this object last read.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Set(ByVal value() As Byte)
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
            End Get
        End Property

    End Class


    ''' <summary>
    ''' Central list of column names. The SQL, filters, data table columns and GetPropertysFieldName
    ''' all draw on these constants.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and PackagingMaterialToPackagingTagId name the same primary key column, so either
        ''' constant can be used.
        ''' </summary>
        Public Const Id As String = "PackagingMaterialToPackagingTagId"
        Public Const PackagingMaterialToPackagingTagId As String = "PackagingMaterialToPackagingTagId"
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const IdentifyingTagId As String = "IdentifyingTagId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' GetOpenRecordSelect returns this column list. It is in the same order as ToArray and
        ''' matches the inline SELECTs in the list methods.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackagingMaterialToPackagingTagId, PackagingMaterialId, IdentifyingTagId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackagingMaterialToPackagingTag]"

        ''' <summary>
        ''' GetFieldNames and InitDataRow both use this array, so a new column must be added here as
        ''' well as in mDataTableInit and the SQL strings.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.PackagingMaterialToPackagingTagId, FieldNames.PackagingMaterialId, FieldNames.IdentifyingTagId, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function

    End Class

    ''' <summary>
    ''' Maps the name of a property used in a filter expression to its column. Shadows hides the
    ''' inherited shared version, so calls made through this class get this mapping.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            ' The case label is the uppercase "ID", which matches this class's ID property name.
            Case "ID" : Return FieldNames.PackagingMaterialToPackagingTagId
            Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
            Case "IdentifyingTagId" : Return FieldNames.IdentifyingTagId
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else
                ' Any property outside the six listed here, for example PackagingMaterial, cannot
                ' appear in a filter expression and raises NotSupportedException.
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function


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
    ''' Runs the base setup first, then sets the readable class name that delete errors and
    ''' related-record exceptions put into their messages. It also switches on deleted-date handling
    ''' for this type.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            ' Returning False disables the generic UI for this type.
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the text from PackagingMaterialId alone. A link for material 12 reads "12" whatever
    ''' its tag, so two links to the same material produce the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim Unique As New System.Text.StringBuilder
            If Unique.Length > 0 Then Unique.Append(", ")
            Unique.Append(Me.PackagingMaterialId.ToString)
            Return Unique.ToString
        End Get
    End Property

    ''' <summary>
    ''' Lookups and display use the PackagingMaterialId column, while ValueMember and
    ''' PrimaryKeyFieldName use the row key.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.PackagingMaterialToPackagingTagId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.PackagingMaterialToPackagingTagId
        End Get
    End Property

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property


    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' The getter converts the current row into a dictionary. The setter loads a dictionary into
    ''' the row and then rebuilds the state that depends on it.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A row must exist before RecordDataToDataRow can copy into it, so NewData supplies
            ' one when nothing has been loaded yet.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            ' OldId must match the loaded key, because the UPDATE command and IsTimeStampCurrent
            ' both find the stored row by OldId rather than by the current ID.
            OldId = ID
            ' A key of 0 marks an unsaved row, so the next SaveRecord inserts it. Any other key
            ' means the next save updates it.
            mbIsNew = (CInt(mDataRow(FieldNames.PackagingMaterialToPackagingTagId)) = 0)
            ' The deleted flag is rebuilt from DeletedDate: any value other than EmptyDateValue
            ' counts as deleted.
            Me.RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Reads the key straight from the row. DBNull comes back as 0, and the setter stores Nothing
    ''' or DBNull as DBNull, so clearing the key makes the getter report 0.
    ''' </summary>
    Public Overloads Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.PackagingMaterialToPackagingTagId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.PackagingMaterialToPackagingTagId)
            End If

        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) = True Then
                mDataRow(FieldNames.PackagingMaterialToPackagingTagId) = DBNull.Value
            Else
                mDataRow(FieldNames.PackagingMaterialToPackagingTagId) = value
            End If
        End Set
    End Property

    <DisplayName("Packaging Material")>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialId), [Required](ErrorMessage:="Packaging Material is required")>
    <UIHint("DDLPackagingMaterials")>
    <RadListFilter(True, 0)>
    Public Property PackagingMaterialId() As Integer
        Get
            ' The column is Int32 and is returned through implicit conversion. A DBNull in this
            ' column would raise InvalidCastException rather than return 0.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property
    Private _packagingMaterial As PackagingMaterial
    ''' <summary>
    ''' Loads the related PackagingMaterial on demand and caches it in _packagingMaterial. On each
    ''' read the cache is compared with the current foreign key and refreshed when the key has
    ''' changed.
    ''' </summary>
    Public ReadOnly Property PackagingMaterial() As PackagingMaterial
        Get
            If _packagingMaterial Is Nothing Then
                ' The related object shares this object's system arguments and transaction, so its
                ' reads take part in the same transaction.
                _packagingMaterial = New PackagingMaterial(mSysArgs, mDbTransaction)
                _packagingMaterial.AddNew()
            End If
            With _packagingMaterial
                ' Example: PackagingMaterialId = 12 while the cached object still has ID 0. The
                ' IDs differ, so the cache opens record 12. A later read with the key still 12
                ' returns the cache without any database call.
                If CInt(.ID) <> Me.PackagingMaterialId Then
                    ' -1 is the column default set in mDataTableInit for an unset foreign key, so
                    ' the cache is reset to a blank new record instead of opening a record.
                    If Me.PackagingMaterialId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(Me.PackagingMaterialId)
                        If res.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared so the next read tries again. The With block
                            ' still holds the failed object, so .ClassNameAsWords in the message
                            ' below still resolves.
                            _packagingMaterial = Nothing
                            Throw New ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + res.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingMaterial
        End Get
    End Property

    <DisplayName("Identifying Tag")>
    <RadPropertyKey(TABLE_NAME, FieldNames.IdentifyingTagId), [Required](ErrorMessage:="Identifying Tag is required")>
    <UIHint("DDLIdentifyingTags")>
    <RadListFilter(True, 0)>
    Public Property IdentifyingTagId() As Integer
        Get
            Return mDataRow(FieldNames.IdentifyingTagId)
        End Get
        Set(ByVal value As Integer)
            mDataRow(FieldNames.IdentifyingTagId) = value
        End Set
    End Property
    Private _identifyingTag As IdentifyingTag
    ''' <summary>
    ''' Follows the same cached pattern as PackagingMaterial, keyed by IdentifyingTagId: -1 starts a
    ''' blank record, any other differing key opens that record, and a failed open clears the cache
    ''' and throws.
    ''' </summary>
    Public ReadOnly Property IdentifyingTag() As IdentifyingTag
        Get
            If _identifyingTag Is Nothing Then
                _identifyingTag = New IdentifyingTag(mSysArgs, mDbTransaction)
                _identifyingTag.AddNew()
            End If
            With _identifyingTag
                If CInt(.ID) <> Me.IdentifyingTagId Then
                    If Me.IdentifyingTagId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(Me.IdentifyingTagId)
                        If res.Result <> IMethodResult.MethodResultStatus.Success Then
                            _identifyingTag = Nothing
                            Throw New ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + res.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _identifyingTag
        End Get
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue, which is what an unset Date holds, is stored as EmptyDateValue so it
            ' counts as live rather than deleted. RecordIsDeleted is kept in step with every
            ' assignment.
            If value = Date.MinValue Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default, so it stays DBNull until AddNew or a load sets it.
            ' Returning Nothing from a Date property gives Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A DBNull timestamp, which is the state of a new row, is returned as Nothing.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value() As Byte)
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Starts a blank unsaved record in a fresh row built from mDataTableInit's defaults. OldId 0
    ''' and mbIsNew True make the next SaveRecord insert it.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Set from the local clock. The INSERT command does not send CreatedDateTime, so this
        ' value exists only in memory until the row is read back.
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column value of the loaded row but clears the key and OldId and marks the row
    ''' new, so the next SaveRecord inserts a copy.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(FieldNames.PackagingMaterialToPackagingTagId) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' A DBNull key counts as not existing. Any other value is converted with CInt and looked up
    ''' through the FilterArguments overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim args As New FilterArguments
            With args
                ' The arguments are cleared before the key condition is set, unlike the By...
                ' helpers below, which keep the constructor's default parameter and add to it.
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                Return RecordExists(args)
            End With
        End If
    End Function

    ''' <summary>
    ''' A separate instance is created only to take a freshly defaulted row from its data table. The
    ''' overload then initialises the given row from those defaults for every column in
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim theTable As PackagingMaterialToPackagingTag = New PackagingMaterialToPackagingTag(mSysArgs, mDbTransaction)
        Dim defaultDataRow As DataRow = theTable.mDataTable.NewRow
        Me.InitDataRow(dataRow, defaultDataRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Fixes the inherited generic lookup to Integer keys for this type.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    ''' <summary>
    ''' Only the primary key is accepted. The key goes into a cleared FilterArguments, and
    ''' OpenRecordByFilterArguments does the actual read.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Opens a record using its primary key.
        If CInt(value) = 0 Then
            ' CInt turns Nothing into 0, so a missing key is also rejected here without any query
            ' being run.
            Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful, "Unable to open record where Id has not been specified.")
        Else
            Dim args As New FilterArguments ' Use FilterArguments
            With args
                .ClearFilterParameters()
                .Id("=") = CInt(value)
                Return OpenRecordByFilterArguments(args)
            End With
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The parameterless overload is left to the base class.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Returns a MethodResult rather than throwing. It reports validation errors, ReOpenRequired
    ''' when the concurrency check in the UPDATE matches no row, or Failure with the exception when
    ''' the database call throws.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim res As IMethodResult = New MethodResult
        ' The action is chosen before saving, because mbIsNew is cleared afterwards and the
        ' broadcast must still report add_item for a new row.
        Dim action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.add_item
        Else
            action = IObjectEvents.zalbeRexAction.update_item
        End If
        Dim errors As List(Of IValidateRecordResult)
        Select Case mSysArgs.ClientType
            ' Hosted clients hand the whole object to DalvaVanProvider. Local validation, the
            ' timestamp check and the audit step below do not run in this branch.
            Case ISystemArguments.ClientTypeIndex.SaaSBusinessConnector, ISystemArguments.ClientTypeIndex.SaaSServerConnector
                Dim result As New MethodResult
                With result
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                        If broadCastEvents Then Me.Broadcast(action, ID)
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failure
                    End If
                End With
                res = result
            Case Else
                ' Reset before each attempt so the flag only reflects the outcome of this save.
                ReOpenRequired = False
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                ' Validation errors stop the save before anything is written. An unchanged record
                ' then returns Success without running any SQL.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' Begin by creating the command with the required parameters.
                    Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' No affected row means the UPDATE's WHERE clause on key and ConcurTimeStamp
                    ' matched nothing, so the caller is told to reopen the record before saving
                    ' again.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ReOpenRequired)
                    End If

                    If mbIsNew Then
                        ' An insert learns its identity only through the ReturnId output parameter
                        ' filled from SCOPE_IDENTITY. It is written into the row before OldId is
                        ' taken from ID below.
                        mDataRow(FieldNames.PackagingMaterialToPackagingTagId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    ' The database assigns a new timestamp on every write. It is copied back so
                    ' that the next UPDATE's WHERE clause and the next IsTimeStampCurrent call
                    ' compare against the current value.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If

                    ' The audit is written before AcceptChanges marks the row's current values as
                    ' its original values.
                    SaveRecordAudit(action)
                    mDataRow.AcceptChanges()

                    ' Listeners are notified only after the key is known. OldId and mbIsNew are
                    ' then updated so that the next save becomes an UPDATE of this same row.
                    If broadCastEvents Then Me.Broadcast(action, ID)
                    OldId = ID
                    mbIsNew = False
                    res.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception from building or running the command is wrapped in the result,
                    ' so the caller receives a failed MethodResult instead of an exception.
                    res = New MethodResult("Error Saving Packaging Material To Packaging Tag", ex)
                End Try
        End Select
        Return res
    End Function

    ''' <summary>
    ''' Makes the stored links for one packaging material match a checked list. Example: parentId 5,
    ''' checked {3, 7}, unchecked {9}. The pairs (5,3) and (5,7) are inserted if missing, and (5,9)
    ''' is deleted if present. Hosted clients pass the whole request to DalvaVanProvider instead.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SaaSBusinessConnector, ISystemArguments.ClientTypeIndex.SaaSServerConnector
                Dim result As New MethodResult
                With result
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failure
                    End If
                End With
                Return result
            Case Else
                ' parentId is treated as a PackagingMaterialId, and every checked and unchecked
                ' value as an IdentifyingTagId.
                Dim parentKeyId As Integer = CInt(parentId)
                Dim childArgs As New FilterArguments
                With childArgs
                    ' Delete any value that should not be saved.

                    Dim res As IMethodResult

                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim recId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .PackagingMaterialId("=") = parentKeyId
                        .IdentifyingTagId("=") = recId
                        ' Only pairs that are not found are inserted, so checking an existing pair
                        ' again creates no duplicate row. AddNew replaces mDataRow, so this object
                        ' ends up holding the last row it inserted.
                        If Not RecordExists(childArgs) Then
                            AddNew()
                            PackagingMaterialId = parentKeyId
                            IdentifyingTagId = recId
                            ' Each row is saved without broadcasting. The first failure is
                            ' returned at once, and rows already saved earlier in the loop are not
                            ' undone by this method.
                            res = SaveRecord(False)
                            If res.Result <> IMethodResult.MethodResultStatus.Success Then Return res
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim recId As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .PackagingMaterialId("=") = parentKeyId
                        .IdentifyingTagId("=") = recId
                        If RecordExists(childArgs) Then
                            ' EnforceDelete is set before the filtered delete and is not reset
                            ' within this method, so it remains True on this object afterwards.
                            EnforceDelete = True
                            res = DeleteRecordsByFilterArguments(childArgs, False, True)
                            If res.Result <> IMethodResult.MethodResultStatus.Success Then Return res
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
    ''' SaveRecord passes mbIsNew as bIsInsert, so the INSERT or UPDATE choice and the direction of
    ''' the timestamp parameter agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        ' Begin by creating the command with the required parameters.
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
    ''' Only PackagingMaterialId, IdentifyingTagId and DeletedDate are written. The key and the
    ''' timestamp are produced by the database and read back in the same batch.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        ' Creates an INSERT Db Command.
        Dim sb As New System.Text.StringBuilder
        sb.Append("INSERT INTO [dbo].[PackagingMaterialToPackagingTag](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", IdentifyingTagId")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @PackagingMaterialId")
        sb.Append(", @IdentifyingTagId")
        sb.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity created by this batch's INSERT. The follow-up SELECT
        ' uses it to load the new key and the row's timestamp into the output parameters.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialToPackagingTag] WHERE PackagingMaterialToPackagingTagId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function


    ''' <summary>
    ''' The SET clause comes from the inherited SaveRecordUpdateSQLGet. The WHERE clause requires
    ''' both the old key and the timestamp last read, so a row changed by someone else since then is
    ''' left untouched.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        ' Creates an UPDATE Db Command.
        Dim sb As New System.Text.StringBuilder

        sb.Append("UPDATE [dbo].[PackagingMaterialToPackagingTag] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE PackagingMaterialToPackagingTagId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads back the timestamp written by the UPDATE. Because this SELECT filters on the key
        ' alone, it returns the stored timestamp even when the UPDATE matched no row.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialToPackagingTag] WHERE PackagingMaterialToPackagingTagId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString())
        ' WhereId is taken from OldId, the key the record was loaded with, and not from the
        ' current ID.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    ''' <summary>
    ''' Parameter names match the @ placeholders in both the INSERT and the UPDATE text, so one
    ''' method serves both commands.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        ' Adds Db Command parameters.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PackagingMaterialId)
        myDb.AddInParameter(myDbCommand, FieldNames.IdentifyingTagId, DbType.Int32, IdentifyingTagId)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        ' The command is cast to SqlCommand to add a fixed-length binary parameter. A command from
        ' another provider would fail this cast with InvalidCastException.
        Dim parm As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert the parameter only carries the new timestamp out. On update it also sends
            ' the current timestamp in for the WHERE comparison.
            parm.Direction = ParameterDirection.Output
        Else
            parm.Direction = ParameterDirection.InputOutput
            parm.Value = ConcurTimeStamp
        End If
        ' The 4-byte output parameter receives the new identity on insert, or the same key on
        ' update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Checks only for a zero foreign key, and reports each failure against its column so callers
    ''' can tie the message to a field.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim Results As New List(Of IValidateRecordResult)

        If Me.PackagingMaterialId = 0 Then
            Results.Add(New ValidateRecordResult(FieldNames.PackagingMaterialId, "Packaging Material must be specified."))
        End If

        If Me.IdentifyingTagId = 0 Then
            Results.Add(New ValidateRecordResult(FieldNames.IdentifyingTagId, "Identifying Tag must be specified."))
        End If

        Return Results
    End Function

    ''' <summary>
    ''' Overridable, so a subclass can add further database checks to the same error list that
    ''' SaveRecord inspects.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub


    ''' <summary>
    ''' Asks the database whether the row at OldId still has the timestamp this object holds. The
    ''' key and timestamp go into a cleared FilterArguments, and the inherited overload performs the
    ''' check.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True ' No timestamp so return true as it is always up-to-date.
        Else
            Dim arguments As New FilterArguments
            With arguments
                .ClearFilterParameters()
                .Id("=") = CInt(OldId)
                .ConcurTimeStamp() = ConcurTimeStamp
                Return IsTimeStampCurrent(arguments)
            End With
        End If
    End Function


    ''' <summary>
    ''' Returns a MethodResult for every outcome. For direct-SQL clients a SqlException with number
    ''' 547 becomes a constraint message, and any other exception is wrapped with its text.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings as Boolean) As IMethodResult
        ' value.Equals(0) matches only a boxed Integer zero. A zero held as another numeric type
        ' does not match here and goes on to OpenRecord.
        If value.Equals(0) = True Then Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful, "Unable to delete " + ClassNameAsWords + " & record where " + FieldNames.PackagingMaterialToPackagingTagId + " has not been specified.")
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SaaSBusinessConnector, ISystemArguments.ClientTypeIndex.SaaSServerConnector
                Dim result As New MethodResult
                With result
                    ' Hosted clients pass the deletion, the ignoreWarnings flag and EnforceDelete
                    ' to DalvaVanProvider. The event is broadcast only when that call succeeds.
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                        If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.delete_item, value)
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failure
                    End If
                End With
                Return result
            Case Else
                Try
                    ' Ensure record is OK to be deleted.
                    Dim res As IMethodResult
                    ' The record is opened first so that its DeletedDate can be tested. This also
                    ' loads the record into this object.
                    res = OpenRecord(value)
                    ' When the opened record's DeletedDate is earlier than the server's current
                    ' date and EnforceDelete is off, Success is returned without running the
                    ' delete command.
                    If res.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    If res.Result <> IMethodResult.MethodResultStatus.Success Then Return res
                    ' DeleteRecordOK runs with ignoreWarnings True here, so only error messages
                    ' can block the delete at this step.
                    res = DeleteRecordOK(value, True)
                    If res.Result <> IMethodResult.MethodResultStatus.Success Then Return res
                    ' First Delete any children if appropriate.

                    res = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' A failure from DeleteChildren stops the delete before the command for this
                    ' row is run.
                    If res.Result <> IMethodResult.MethodResultStatus.Success Then Return res

                    Dim args As New FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        ' The delete command is built from a cleared FilterArguments holding only
                        ' the key, and the Using block disposes it after execution.
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(args)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    Me.RecordIsDeleted = True   ' Flag record as Deleted.
                    DeleteRecordAudit()
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.delete_item, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SQL Server error 547 signals a constraint conflict. CoreApplication turns
                    ' its text into a readable message.
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then    ' Foreign key constraint
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Packaging Material To Packaging Tag' Record: " + ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    ''' <summary>
    ''' For hosted clients DalvaVanProvider fills the error and warning messages. The direct-SQL
    ''' branch applies the checks below in order to the messages on res.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim res As New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SaaSBusinessConnector, ISystemArguments.ClientTypeIndex.SaaSServerConnector
                With res
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings) Then
                        res.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        res.Result = IMethodResult.MethodResultStatus.Unsuccessful
                    End If
                End With
                Return res
            Case Else
                Dim errorMsg As String
                errorMsg = "Can not delete " + ClassNameAsWords + " because some of the points below are still be linked to it."

                ' Error messages end the check first, whatever ignoreWarnings says. After that,
                ' ignoreWarnings turns any remaining warnings into Success, and without it a
                ' warning is returned so the caller can offer to ignore it.
                If Len(res.ErrorMessage) > 0 Then Return res ' Get out at this point only returning Error Messages.
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success) ' No Error or Warning messages and igonre warning messages, then we can delete.
                If Len(res.WarningMessage) > 0 Then Return res ' There is a warning message so option can be given to ignore.
                res.Result = IMethodResult.MethodResultStatus.Success
                Return res
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The overload receives a new instance built from mSysArgs alone, without this object's
        ' transaction.
        Return DeleteRecordsByIds(New PackagingMaterialToPackagingTag(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The arguments keep the constructor's default DeletedDate parameter. Deletion runs without
    ''' broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New FilterArguments
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' No child tables are deleted here, so this always reports Success and DeleteRecord goes on to
    ''' its own delete command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Deletes records from child tables that have this record as a foreign key.
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packaging Material To Packaging Tag", ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns the Deletion Filter Arguments.
    ''' </summary>
    ''' <returns>Filter Arguments.</returns>
    ''' <remarks>If multiple references to the same table are used, then
    ''' typically only one should be used to purge records.</remarks>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments
        ' The constructor's default DeletedDate parameter is kept unless EnforceDelete is on, in
        ' which case all parameters are cleared before the caller adds its own condition.
        If EnforceDelete Then args.ClearFilterParameters()
        Return args
    End Function

    ''' <summary>
    ''' Deletes every link for one packaging material through the inherited filtered delete, passing
    ''' the broadcast and warning flags through unchanged.
    ''' </summary>
    Public Function DeleteRecordsByPackagingMaterialId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes records for those records where PackagingMaterialId is equal to the passed value.
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.PackagingMaterialId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes every link for one identifying tag in the same way as
    ''' DeleteRecordsByPackagingMaterialId.
    ''' </summary>
    Public Function DeleteRecordsByIdentifyingTagId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        ' Deletes records for those records where IdentifyingTagId is equal to the passed value.
        Dim args As FilterArguments = GetDeleteFilterArguments()
        args.IdentifyingTagId("=") = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Clears DeletedDate on a separate instance so the row held by this object is left as it is. A
    ''' failed open or save raises InvalidOperationException with the result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim recordToReActivate As New PackagingMaterialToPackagingTag(mSysArgs, mDbTransaction)
        Dim res As IMethodResult = recordToReActivate.OpenRecord(value)
        If res.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(res.ErrorMessage)
        ' Example: a row deleted at 10:30 gives an originalDeletedDate of 10:29, which is the
        ' cutoff passed to ReActivateChildRecords.
        Dim originalDeletedDate As DateTime = recordToReActivate.DeletedDate.AddMinutes(-1)    ' Put the deleted date back a bit.  All times after will be re-activated.
        ' Setting EmptyDateValue makes the DeletedDate setter clear RecordIsDeleted, and
        ' SaveRecord then stores the row as live.
        recordToReActivate.DeletedDate = Constants.EmptyDateValue
        res = recordToReActivate.SaveRecord()
        If res.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(res.ErrorMessage)

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' The body is empty, so re-activating a link re-activates nothing else.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As DateTime)
    End Sub

    ' Property Collections
    Public Function PackagingMaterialToPackagingTags() As Linq.IQueryable(Of PackagingMaterialToPackagingTag)
        ' A new FilterArguments carries only the constructor's default DeletedDate parameter, so
        ' this lists whatever that default selects.
        Return PackagingMaterialToPackagingTags(New FilterArguments)
    End Function
    ''' <summary>
    ''' Runs one SELECT with every column and turns each result row into its own object through
    ''' OpenRecordByDataRow, sharing this object's system arguments and transaction.
    ''' </summary>
    Private Function PackagingMaterialToPackagingTags(ByVal filterArgs As IFilterArguments) As Linq.IQueryable(Of PackagingMaterialToPackagingTag)
        Dim list As New List(Of PackagingMaterialToPackagingTag)
        Dim sql As String = "SELECT  PackagingMaterialToPackagingTagId, PackagingMaterialId, IdentifyingTagId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackagingMaterialToPackagingTag]"
        Dim sqlOrderBy As String = String.Empty
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = CreateCommand(Me.mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim obj As PackagingMaterialToPackagingTag
        For Each row As DataRow In datTable.Rows
            obj = New PackagingMaterialToPackagingTag(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            list.Add(obj)
        Next
        ' The list is returned as an array wrapped by AsQueryable. Any further LINQ operators
        ' therefore run in memory over rows that have already been fetched, not in SQL.
        Return list.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Orders the list grid by the raw PackagingMaterialId.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackagingMaterialId"
    ''' <summary>
    ''' Returns raw IDs under display captions with spaces. Descriptions from the related tables are
    ''' not joined in here.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackagingMaterialToPackagingTagId, PackagingMaterialId As [Packaging Material], IdentifyingTagId As [Identifying Tag] FROM [dbo].[PackagingMaterialToPackagingTag]"

    ''' <summary>
    ''' Hosted clients get the table from DalvaVanProvider. Other clients build the SQL here, joined
    ''' with a WHERE clause produced from the filter arguments.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SaaSBusinessConnector, ISystemArguments.ClientTypeIndex.SaaSServerConnector
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sql As String
                Dim sqlOrderBy As String
                Dim sqlGroupBy As String
                Select Case filterArgs.OptionalStringArgument
                    ' Only the empty option is supported, and any other OptionalStringArgument
                    ' throws. Visual Basic string comparison treats Nothing as equal to "", so a
                    ' Nothing argument also takes this branch.
                    Case ""
                        sql = LIST_SQL
                        sqlOrderBy = LIST_SQL_ORDER_BY
                        sqlGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                Dim whereClause As String
                whereClause = CreateWhereFromArrayList(filterArgs)
                Using myDbCommand As DbCommand = CreateCommand(Me.mDb, mDbTransaction, filterArgs, sql, whereClause, sqlOrderBy, sqlGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    ''' <summary>
    ''' The parameterless form filters with a new FilterArguments, which keeps the constructor's
    ''' default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim sqlOrderBy As String = ""
        Dim sqlGroupBy As String = ""

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlOrderBy = ""
                sqlGroupBy = ""
                ' The LEFT OUTER JOIN keeps links whose PackagingMaterial row is missing, showing
                ' them with a null description rather than dropping them.
                sql = "SELECT  [dbo].[PackagingMaterialToPackagingTag].PackagingMaterialToPackagingTagId As [ID], [dbo].[PackagingMaterial].PackagingMaterialDescription AS [Packaging Material] FROM [dbo].[PackagingMaterialToPackagingTag]  LEFT OUTER JOIN [dbo].[PackagingMaterial] ON [dbo].[PackagingMaterialToPackagingTag].PackagingMaterialId = [dbo].[PackagingMaterial].PackagingMaterialId"
                ' Replaces the empty ORDER BY assigned just above, so the combo is sorted by
                ' material description.
                sqlOrderBy = " ORDER BY dbo.PackagingMaterial.PackagingMaterialDescription ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereClause As String
        whereClause = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, whereClause, sqlOrderBy, sqlGroupBy)
    End Function

    ''' <summary>
    ''' The field list passed on is empty, so GetMappedFieldNames and IsRecordUniqueInDataTable
    ''' receive no column to test against.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fieldsToTest As String() = New String() {}
        fieldsToTest = GetMappedFieldNames(fieldsToTest)
        Return IsRecordUniqueInDataTable(datTable, row, fieldsToTest)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sqlOrderBy As String = String.Empty
        Return FetchList(filterArgs, sqlOrderBy)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced with a new FilterArguments before OptionalStringArgument is
        ' read, and that replacement brings in the default DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sql As String
        Dim sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs drop any link whose material or tag row is missing. Unlike the
                ' combo query, this one returns both descriptions together with the raw IDs.
                sql = "SELECT [dbo].[PackagingMaterialToPackagingTag].PackagingMaterialToPackagingTagId AS [ID], dbo.PackagingMaterial.PackagingMaterialId, dbo.PackagingMaterial.PackagingMaterialDescription AS [Packaging Material], dbo.IdentifyingTag.IdentifyingTagId, dbo.IdentifyingTag.IdentifyingTagDescription AS [Identifying Tag], [dbo].[PackagingMaterialToPackagingTag].DeletedDate AS [Deleted Date], [dbo].[PackagingMaterialToPackagingTag].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackagingMaterialToPackagingTag]  INNER JOIN dbo.PackagingMaterial ON [dbo].[PackagingMaterialToPackagingTag].[PackagingMaterialId] = dbo.PackagingMaterial.[PackagingMaterialId] INNER JOIN dbo.IdentifyingTag ON [dbo].[PackagingMaterialToPackagingTag].[IdentifyingTagId] = dbo.IdentifyingTag.[IdentifyingTagId]"
                sqlGroupBy = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereClause As String
        whereClause = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, whereClause, orderBySql, sqlGroupBy)
    End Function


    ''' <summary>
    ''' Direct-SQL clients support no fetch names here, so every fetchName raises
    ''' NotImplementedException. Only hosted clients reach an implementation, through
    ''' DalvaVanProvider.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SaaSBusinessConnector, ISystemArguments.ClientTypeIndex.SaaSServerConnector
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " + fetchName + " is not supported for " + Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Direct-SQL clients have no generic operations here, so every methodName sets errmsg and the
    ''' method returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SaaSBusinessConnector, ISystemArguments.ClientTypeIndex.SaaSServerConnector
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " + methodName + " is not supported for " + Me.GetType.Name
                End Select
        End Select
        Return False
    End Function

    ''' <summary>
    ''' The DataSet overload behaves the same way: direct-SQL clients get errMsg set and False for
    ''' every fetchName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SaaSBusinessConnector, ISystemArguments.ClientTypeIndex.SaaSServerConnector
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " + fetchName + " is not supported for " + Me.GetType.Name
                End Select
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Passes Nothing as the filter, where PackagingMaterialToPackagingTags passes a new
    ''' FilterArguments, so which rows are returned depends on how CreateCommand treats a missing
    ''' filter.
    ''' </summary>
    Public Function ListAsPackagingMaterialToPackagingTags() As List(Of PackagingMaterialToPackagingTag)
        Return ListAsPackagingMaterialToPackagingTags(Nothing)
    End Function
    ''' <summary>
    ''' Returns a List of objects instead of an IQueryable, built from the same full-column SELECT
    ''' and per-row OpenRecordByDataRow loading.
    ''' </summary>
    Private Function ListAsPackagingMaterialToPackagingTags(ByVal filterArgs As IFilterArguments) As List(Of PackagingMaterialToPackagingTag)
        Dim list As New List(Of PackagingMaterialToPackagingTag)
        Dim sql As String = "SELECT  PackagingMaterialToPackagingTagId, PackagingMaterialId, IdentifyingTagId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackagingMaterialToPackagingTag]"
        Dim sqlOrderBy As String = String.Empty
        Dim datTable As DataTable
        Using myDbCommand As DbCommand = CreateCommand(Me.mDb, mDbTransaction, filterArgs, sql, sqlOrderBy)
            datTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim obj As PackagingMaterialToPackagingTag
        For Each row As DataRow In datTable.Rows
            obj = New PackagingMaterialToPackagingTag(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            list.Add(obj)
        Next
        Return list
    End Function

    ''' <summary>
    ''' Rows come from the inherited FetchListWithProperties for the named properties, and each is
    ''' loaded into its own object through OpenRecordByDataRow.
    ''' </summary>
    Public Function ListAsPackagingMaterialToPackagingTagsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of PackagingMaterialToPackagingTag)
        Dim list As New List(Of PackagingMaterialToPackagingTag)
        Dim datTable As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        Dim obj As PackagingMaterialToPackagingTag
        For Each row As DataRow In datTable.Rows
            obj = New PackagingMaterialToPackagingTag(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            list.Add(obj)
        Next
        Return list
    End Function


    ' Property Collections

    Public Function PackagingMaterialToPackagingTagsByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As DateTime) As Linq.IQueryable(Of PackagingMaterialToPackagingTag)
        ' Each of these helpers adds conditions to a new FilterArguments without clearing it, so
        ' the constructor's default DeletedDate parameter stays. PackagingMaterialId takes the
        ' default "=" operator, and DeletedDate uses ">=" to keep rows deleted on or after the
        ' given date.
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId = value
            Return PackagingMaterialToPackagingTags(args)
        End With
    End Function

    ''' <summary>
    ''' Same conditions as above, returned as the ListAsDataTable grid.
    ''' </summary>
    Public Function ListAsDataTableByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId = value
            Return ListAsDataTable(args)
        End With
    End Function

    Public Function ListAsPackagingMaterialToPackagingTagsByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PackagingMaterialToPackagingTag)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId = value
            Return ListAsPackagingMaterialToPackagingTags(args)
        End With
    End Function

    ''' <summary>
    ''' Same conditions as above, returned as combo-box rows.
    ''' </summary>
    Public Function FetchListForComboControlByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId = value
            Return FetchListForComboControl(args)
        End With
    End Function

    ''' <summary>
    ''' Same pattern keyed on IdentifyingTagId: equal to value, with DeletedDate on or after
    ''' deletedDate.
    ''' </summary>
    Public Function PackagingMaterialToPackagingTagsByIdentifyingTagId(ByVal value As Integer, ByVal deletedDate As DateTime) As Linq.IQueryable(Of PackagingMaterialToPackagingTag)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .IdentifyingTagId = value
            Return PackagingMaterialToPackagingTags(args)
        End With
    End Function

    Public Function ListAsDataTableByIdentifyingTagId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .IdentifyingTagId = value
            Return ListAsDataTable(args)
        End With
    End Function

    Public Function ListAsPackagingMaterialToPackagingTagsByIdentifyingTagId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of PackagingMaterialToPackagingTag)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .IdentifyingTagId = value
            Return ListAsPackagingMaterialToPackagingTags(args)
        End With
    End Function

    Public Function FetchListForComboControlByIdentifyingTagId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .IdentifyingTagId = value
            Return FetchListForComboControl(args)
        End With
    End Function

    ''' <summary>
    ''' Filters only by DeletedDate on or after value, on top of the default parameter, for each of
    ''' the four result forms that follow.
    ''' </summary>
    Public Function PackagingMaterialToPackagingTagsByDeletedDate(ByVal value As Date) As Linq.IQueryable(Of PackagingMaterialToPackagingTag)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
            Return PackagingMaterialToPackagingTags(args)
        End With
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
            Return ListAsDataTable(args)
        End With
    End Function

    Public Function ListAsPackagingMaterialToPackagingTagsByDeletedDate(ByVal value As Date) As List(Of PackagingMaterialToPackagingTag)
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
            Return ListAsPackagingMaterialToPackagingTags(args)
        End With
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
            Return FetchListForComboControl(args)
        End With
    End Function


    ''' <summary>
    ''' Counts rows through the inherited RecordCount, using the same two conditions as the list
    ''' helpers rather than loading any rows.
    ''' </summary>
    Public Function RecordCountByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .PackagingMaterialId = value
            Return RecordCount(args)
        End With
    End Function

    Public Function RecordCountByIdentifyingTagId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = deletedDate
            .IdentifyingTagId = value
            Return RecordCount(args)
        End With
    End Function

    ''' <summary>
    ''' Counts rows whose DeletedDate is on or after value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New FilterArguments
        With args
            .DeletedDate(">=") = value
            Return RecordCount(args)
        End With
    End Function


    ''' <summary>
    ''' Defines the in-memory row layout. Its defaults decide how a new row behaves: key 0 makes
    ''' RecordData and SaveRecord treat the row as new, and DeletedDate at EmptyDateValue makes it
    ''' live.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn(FieldNames.PackagingMaterialToPackagingTagId, GetType(System.Int32))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
            ' -1 marks an unset foreign key. The PackagingMaterial and IdentifyingTag properties
            ' respond to it by starting a blank related record instead of opening one.
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn(FieldNames.IdentifyingTagId, GetType(System.Int32))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            ' No default is set, so the value stays DBNull until AddNew assigns the local time or
            ' a load supplies it.
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(col)
            ' The timestamp column starts with no value until a save or load fills it, and the
            ' ConcurTimeStamp getter returns Nothing for DBNull.
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
        End With
    End Sub

End Class
