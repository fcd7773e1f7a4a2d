' Base class for business objects that hold one current model record and read and write it in a
' single SQL table through Dapper. A subclass supplies the table name, validation, defaults, child
' handling and the new-record test, and the base class builds SELECT, INSERT, UPDATE, DELETE and
' COUNT text from the model's public properties. Model and OldModel form the shared state:
' assigning Model takes a clone into OldModel, and HasChanges and GetChangedFields compare the
' two. DbTransaction is shared with the Dap helper, and when no transaction is set each query
' method closes the connection it used. SaveRecord runs validation, then either inserts or
' updates, and then broadcasts a change event.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Data.Common
Imports Dapper
Imports Torvovia.Interfaces
Imports Torvovia.Core.DapperEntityModels
Imports Torvovia.Core.DapperHelpers

''' <summary>
''' TKey is the type of the model's key, and TModel must derive from BaseDapperEntityModel(Of TKey),
''' which provides Id, ConcurTimeStamp, DeletedDate, Clone and the primary key name used throughout.
''' </summary>
Public MustInherit Class BaseDapperBusinessObject(Of TKey, TModel As BaseDapperEntityModel(Of TKey))
    Implements IDapperBusinessObject

#Region "Private Member Variables"

    ''' <summary>
    ''' Transaction the SQL runs in. When it is Nothing, each query method closes the connection it
    ''' opened as soon as the statement finishes.
    ''' </summary>
    Private _dbTrans As DbTransaction

    ''' <summary>
    ''' The record being edited. The Model property writes it, and most query methods read from it
    ''' or replace it.
    ''' </summary>
    Private _model As TModel
    ''' <summary>
    ''' Clone of Model taken when Model was assigned. HasChanges and GetChangedFields compare
    ''' against it.
    ''' </summary>
    Private _oldModel As TModel
    ''' <summary>
    ''' Filled lazily by PropertyDescriptors from the first Model it sees, then reused.
    ''' </summary>
    Private _propertyDescriptors As PropertyDescriptorCollection = Nothing

#End Region

#Region "Abstract Properties"

    Public MustOverride ReadOnly Property TableName As String Implements IDapperBusinessObject.TableName

    ''' <summary>
    ''' Used to refer to class in log messages if we need to display class name 
    ''' and for displaying error messages to user.
    ''' </summary>
    ''' <value>A backer string that can be used to refer to the class (pascal case no spaces).</value>
    ''' <returns>Data type string</returns>
    Public MustOverride ReadOnly Property ClassNameToText As String Implements IDapperBusinessObject.ClassNameToText

    ''' <summary>
    ''' SaveRecord uses this to choose between insert and update. OpenRecordByFilterArguments and
    ''' FindRecord use it to report that no row was found.
    ''' </summary>
    Public MustOverride ReadOnly Property IsNew As Boolean Implements IDapperBusinessObject.IsNew

    ''' <summary>
    ''' Field that can be used as unique description string.
    ''' </summary>
    ''' <value>Data type string</value>
    ''' <returns>Data type string</returns>
    ''' <remarks>Warning when testing UniqueDescription: the default one 
    ''' checks against their concatenated value so this field is not enough 
    ''' and should be overridden
    ''' </remarks>
    Public MustOverride ReadOnly Property UniqueDescription As String Implements IDapperBusinessObject.UniqueDescription

    ''' <summary>
    ''' ByRef lets an override replace the model instance as well as fill in its fields.
    ''' </summary>
    Public MustOverride Sub SetDefaults(ByRef model As TModel)

    Public MustOverride Function PopulateModelFromQueryModel(qm As IDapperQueryModel) As IDapperEntityModel Implements IDapperBusinessObject.PopulateModelFromQueryModel
    ''' <summary>
    ''' Called by the Model setter when it is given Nothing, and at the start of OpenRecord and
    ''' FindRecord, so that a failed lookup leaves a fresh model rather than the previous one.
    ''' </summary>
    Public MustOverride Sub AddNew() Implements IDapperBusinessObject.AddNew
    ''' <summary>
    ''' ReActivateRecord calls this after saving the parent, passing the DeletedDate the parent had
    ''' before it was cleared.
    ''' </summary>
    Public MustOverride Function ReActivateChildren(id As Object, deletedDate As Date) As IMethodResult Implements IDapperBusinessObject.ReActivateChildren
    ''' <summary>
    ''' First gate in DeleteRecord. An unsuccessful result stops the delete before any child or main
    ''' row is touched.
    ''' </summary>
    Public MustOverride Function DeleteRecordOk(id As Object, ignoreWarnings As Boolean) As IMethodResult Implements IDapperBusinessObject.DeleteRecordOk
    ''' <summary>
    ''' Called by DeleteRecord after DeleteRecordOk succeeds and before the main row is deleted or
    ''' soft-deleted.
    ''' </summary>
    Public MustOverride Function DeleteChildren(id As Object) As IMethodResult Implements IDapperBusinessObject.DeleteChildren
    ''' <summary>
    ''' SaveRecord starts from this list and may append a concurrency error to it. Any entry stops
    ''' the save.
    ''' </summary>
    Public MustOverride Function ValidateRecord() As List(Of IValidateRecordResult) Implements IDapperBusinessObject.ValidateRecord

    ''' <summary>
    ''' Executes a select query against dataset, stuff list into objects in read-only list
    ''' </summary>
    ''' <returns>Sorted List of Objects</returns>
    Public MustOverride Function FetchListForComboControl(fargs As IDapperFilterArguments) As IEnumerable(Of Object) Implements IDapperBusinessObject.FetchListForComboControl

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Supplies the Db helper used by GetLikeList and the ObjectEvents used by Broadcast. It is
    ''' also handed to DapperUtils.
    ''' </summary>
    Public Property SysArgs As ISystemArguments Implements IDapperBusinessObject.SysArgs

    ''' <summary>
    ''' Protected on the class but reachable through the interface. Assigning it here does not
    ''' update Dap, whereas SetDbTransaction updates both.
    ''' </summary>
    Protected Property DbTransaction As DbTransaction Implements IDapperBusinessObject.DbTransaction
        Get
            Return _dbTrans
        End Get
        Set(value As DbTransaction)
            _dbTrans = value
        End Set
    End Property

    ''' <summary>
    ''' Instance of class being edited (data specific version)
    '''   E.g. Lookup.Vacation
    ''' </summary>
    ''' <value>Data type TModel</value>
    ''' <returns>Data type TModel</returns>
    ''' <remarks>All previously existing pd fields retained.</remarks>
    Public Shadows Property Model() As TModel
        Get
            ' May be Nothing only on an instance whose Model has never been assigned, because the
            ' setter turns Nothing into AddNew.
            Return _model
        End Get
        Set(value As TModel)
            ' Assigning Nothing never stores Nothing. It delegates to AddNew and skips the
            ' OldModel snapshot.
            If value Is Nothing Then
                Me.AddNew()
                Return
            End If
            Me._model = value
            ' With caching off, OldModel keeps whatever it held before, and HasChanges then
            ' compares against that value.
            If Me.CacheOldModel Then
                ' Cloning is required so that later edits to Model do not also change the snapshot
                ' that HasChanges compares with.
                Me._oldModel = CType(Me._model.Clone(), TModel)
            End If
        End Set
    End Property

    Public Property OldModel() As TModel
        Get
            Return _oldModel
        End Get
        Protected Set(value As TModel)
            _oldModel = value
        End Set
    End Property

    ''' <summary>
    ''' Descriptors are taken from the Model instance on first use and kept for the life of this
    ''' object, even if Model is later replaced.
    ''' </summary>
    Protected ReadOnly Property PropertyDescriptors() As PropertyDescriptorCollection
        Get
            If _propertyDescriptors Is Nothing Then
                _propertyDescriptors = TypeDescriptor.GetProperties(Me.Model)
            End If
            Return _propertyDescriptors
        End Get
    End Property

    ''' <summary>
    ''' Dapper Extensions Utils - wrapper for common db commands
    ''' </summary>
    ''' <value>Data type DapperUtils</value>
    ''' <returns>Data type DapperUtils</returns>
    Protected Property Dap As DapperUtils

    ''' <summary>
    ''' Gets Or sets a Boolean value indicating if we're using soft deletes.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    Public Overridable Property UsesDeletedDate As Boolean = True Implements IDapperBusinessObject.UsesDeletedDate

    ''' <summary>
    ''' Gets Or sets a Boolean value indicating if we're using hard deletes.
    ''' Only used in cases where cascade delete is being used instead of soft deletes
    ''' in child tables.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    Public Overloads Property EnforceDelete As Boolean = False Implements IDapperBusinessObject.EnforceDelete

    ''' <summary>
    ''' Gets Or sets a Boolean value indicating if we can skip usage of unique index in db.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    Public Property SkipDbUniquenessCheck As Boolean = False Implements IDapperBusinessObject.SkipDbUniquenessCheck

    ''' <summary>
    ''' Get or sets a boolean value indicating if we should broadcast that record has changed
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    Public Overloads Property BroadcastEvents As Boolean = True Implements IDapperBusinessObject.BroadcastEvents

    ''' <summary>
    ''' Get Or sets a boolean value indicating whether we should cache the old model 
    ''' (For determining if we have changes to save)
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    Public Property CacheOldModel As Boolean = True Implements IDapperBusinessObject.CacheOldModel

    ''' <summary>
    ''' Gets or sets number of seconds before command execution timeout. Overrides particular query timeout
    ''' </summary>
    ''' <value>Nullable(Of Integer)</value>
    ''' <returns>Nullable(Of Integer)</returns>
    Public Property DefaultCommandTimeout As Integer? = Nothing Implements IDapperBusinessObject.DefaultCommandTimeout

    ''' <summary>
    ''' Field that holds the corresponding primary key fieldname for the object
    ''' </summary>
    ''' <value>Data type string</value>
    ''' <returns>Data type string</returns>
    Public ReadOnly Property PrimaryKeyFieldName As String Implements IDapperBusinessObject.PrimaryKeyFieldName
        Get
            ' Read from the current Model, so every query builder that uses it needs Model to be
            ' set first.
            Return Model.GetPrimaryKeyFieldName
        End Get
    End Property

    Public Overridable ReadOnly Property ConcurrencyErrorMessage As String Implements IDapperBusinessObject.ConcurrencyErrorMessage
        Get
            Return "This record has been modified by another user."
        End Get
    End Property

#End Region

#Region "Public Instance Fields"


    ''' <summary>
    ''' Leaves SysArgs, DbTransaction and Dap unset. SetDbTransaction and the SysArgs property must
    ''' be used before any query method.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Passing no transaction makes each query open and close its own connection.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, Optional dbTrans As DbTransaction = Nothing)
        NewCommon(sysArgs, dbTrans)
    End Sub

    ''' <summary>
    ''' Overridable so a subclass can add its own setup. An override must still set Dap, or every
    ''' query method will fail.
    ''' </summary>
    Protected Overridable Sub NewCommon(sysArgs As ISystemArguments, dbTrans As DbTransaction)

        Me.SysArgs = sysArgs
        DbTransaction = dbTrans

        ' Dap gets the same transaction. The parameterless constructor leaves SysArgs and Dap
        ' unset; SetDbTransaction creates Dap from SysArgs when it is still unset.
        Dap = New DapperUtils(sysArgs, dbTrans)

    End Sub


    ''' <summary>
    ''' Sets db transaction
    ''' </summary>
    ''' <param name="dbTrans">Db Transaction</param>
    ''' <remarks>Called after instances has been created using the parameterless constructor 
    ''' before method usage</remarks>
    Public Sub SetDbTransaction(dbTrans As DbTransaction) Implements IDapperBusinessObject.SetDbTransaction
        ' Keeps this object and Dap on the same transaction, whether Dap already exists or is
        ' created here.
        DbTransaction = dbTrans
        If Dap Is Nothing Then
            Dap = New DapperUtils(SysArgs, dbTrans)
        Else
            Dap.DbTrans = dbTrans
        End If
    End Sub

    Public Sub SetDefaults() Implements IDapperBusinessObject.SetDefaults
        ' Routes to the subclass's typed SetDefaults using the current model.
        Me.SetDefaults(Me.Model)
    End Sub

    Public Sub SetDefaults(ByRef model As IDapperEntityModel) Implements IDapperBusinessObject.SetDefaults
        ' Guards the cast below, so a model of another entity type raises a clear
        ' ArgumentException rather than an invalid cast error.
        If TypeOf model IsNot TModel Then
            Throw New ArgumentException("Failed to set defaults: invalid model")
        End If
        SetDefaults(CType(model, TModel))
    End Sub

    Public Overridable Sub PopulateCurrentModelFromQueryModel(qm As IDapperQueryModel) Implements IDapperBusinessObject.PopulateCurrentModelFromQueryModel
        ' Goes through the Model setter, so OldModel is refreshed and HasChanges compares against
        ' the populated values.
        Me.Model = CType(PopulateModelFromQueryModel(qm), TModel)
    End Sub

    Protected Overridable Function CreateSelectQuery() As String

        ' Base form has no WHERE clause. Callers pass filter arguments that Dap or AsWhereText
        ' turn into conditions.
        Return $"SELECT * FROM {TableName}"

    End Function

    ''' <summary>
    ''' Created table uses filters as their default parameters.
    ''' </summary>
    ''' <returns>Query string</returns>
    ''' <remarks>This is an insert where values are added directly</remarks>
    Protected Overridable Function CreateInsertQuery() As String
        ' The text is built once per instance and then reused, so field lists that change later do
        ' not affect it.
        If Not String.IsNullOrWhiteSpace(_defaultInsertQuery) Then
            Return _defaultInsertQuery
        End If

        ' This is the same cached list that CreateUpdateQuery uses. The key is removed explicitly
        ' because the list still holds it while the record is new.
        Dim writeableFieldNames As List(Of String) = Me.GetListOfWritableFields
        If writeableFieldNames.Contains(PrimaryKeyFieldName) = True Then
            writeableFieldNames.Remove(PrimaryKeyFieldName)
        End If

        Dim writeableFieldParameters As New List(Of String)

        For Each fld As String In writeableFieldNames
            ' Each column is bound by Dapper to the model property of the same name. For example,
            ' Name becomes @Name.
            writeableFieldParameters.Add($"@{fld}")
        Next

        ' The second statement reads back the new identity value and its timestamp. Their aliases
        ' Id and ConcurTimeStamp match the InsertResult properties that Dapper maps into.
        _defaultInsertQuery =
            $"
                INSERT INTO {Me.TableName} ({String.Join(",", writeableFieldNames)}) VALUES ({String.Join(",", writeableFieldParameters)})
                SELECT SCOPE_IDENTITY() AS Id, ConcurTimeStamp AS ConcurTimeStamp FROM {TableName} WHERE {PrimaryKeyFieldName}= SCOPE_IDENTITY()
            "

        Return _defaultInsertQuery

    End Function

    ''' <summary>
    ''' Cache for CreateInsertQuery. Empty means the text has not been built yet.
    ''' </summary>
    Private _defaultInsertQuery As String = String.Empty

    Protected Overridable Function CreateUpdateQuery() As String
        ' Cached like the insert text. Callers append the WHERE clause for the key to this text.
        If Not String.IsNullOrWhiteSpace(_defaultUpdateQuery) Then
            Return _defaultUpdateQuery
        End If

        Dim listOfParameters As New List(Of String)

        ' For a record that was not new when the list was first built, the key is already
        ' excluded, so it never appears in SET.
        For Each field As String In Me.GetListOfWritableFields()
            listOfParameters.Add($"{field} = @{field}")
        Next

        ' With writable fields Name and Code on table Foo, this gives "UPDATE Foo SET Name =
        ' @Name,Code = @Code".
        _defaultUpdateQuery =
            $"
                UPDATE {Me.TableName} SET {String.Join(",", listOfParameters)}
            "
        Return _defaultUpdateQuery

    End Function

    ''' <summary>
    ''' Cache for CreateUpdateQuery. Empty means the text has not been built yet.
    ''' </summary>
    Private _defaultUpdateQuery As String = String.Empty

    Protected Overridable Function CreateDeleteQuery() As String

        Dim sql = String.Empty

        ' A soft delete is used only when UsesDeletedDate is True and EnforceDelete is False.
        ' Every other combination produces a physical DELETE.
        If UsesDeletedDate AndAlso Not Me.EnforceDelete Then

            ' Stamps DeletedDate with the database server's current time. Callers append the WHERE
            ' text.
            sql = $"UPDATE {TableName}" & String.Format(" SET {0} = GetDate()", "DeletedDate")
        Else
            sql = $"DELETE FROM {TableName}"
        End If

        Return sql

    End Function

    Protected Overridable Function CreateRecordCountQuery() As String

        ' Counts the key column. Callers append the WHERE text from their filter arguments.
        Return $"SELECT COUNT({Me.PrimaryKeyFieldName}) FROM {Me.TableName}"

    End Function

#End Region

    Public Overrides Function ToString() As String
        ' UniqueDescription is abstract, so the string shown for this object comes from the
        ' subclass.
        Return Me.UniqueDescription
    End Function

    Public Overridable Function GetListOfReadOnlyFields() As List(Of String)

        ' This is a list of fields it shouldn't bother changing. 

        Dim l As List(Of String) = {
            "ConcurTimeStamp",
            "IsNew",
            "PrimaryKeyFieldName",
            "Id"
        }.ToList()

        ' The key counts as read-only only once the record exists. A new record keeps it in the
        ' list here, and CreateInsertQuery removes it separately.
        If Me.IsNew = False Then
            l.Add(PrimaryKeyFieldName)
        End If

        ' Without soft deletes, DeletedDate is never written. For example, an existing record with
        ' key FooId and soft deletes off yields six names.
        If Me.UsesDeletedDate = False Then
            l.Add("DeletedDate")
        End If

        Return l

    End Function

    ''' <summary>
    ''' Cached result of GetListOfWritableFields. Empty means it has not been built yet.
    ''' </summary>
    Private _writableFields As New List(Of String)

    Public Overridable Function GetListOfWritableFields() As List(Of String)

        ' List of Fields it SHOULD change. 

        Dim wf As List(Of String)

        ' The list is built once and reflects IsNew and UsesDeletedDate as they were at the first
        ' call. Callers receive the cached list instance itself.
        If _writableFields.Count > 0 Then
            wf = _writableFields
        Else
            ' Takes every public property of the model's runtime type and keeps those not named in
            ' the read-only list.
            Dim allProperties As IEnumerable(Of String) = Me.Model.GetType.GetProperties.Select(Function(p) p.Name)
            Dim thisList As New List(Of String)
            Dim readOnlyFields As List(Of String) = GetListOfReadOnlyFields()

            For Each bfield As String In allProperties
                If readOnlyFields.Contains(bfield) = False Then
                    thisList.Add(bfield)
                End If
            Next

            _writableFields = thisList
            wf = _writableFields
        End If

        Return wf

    End Function

    Public Overridable Function GetChangedFields() As Dictionary(Of String, FieldChangedInfo)

        Dim cf As Dictionary(Of String, FieldChangedInfo)

        ' No changes, or no cached snapshot, both give an empty dictionary, so callers cannot tell
        ' these two cases apart.
        If Me.HasChanges() = False Then
            cf = New Dictionary(Of String, FieldChangedInfo)
        Else

            If Me.CacheOldModel = False Then
                cf = New Dictionary(Of String, FieldChangedInfo)
            Else

                ' Creates a dictionary list based on two values.
                Dim dOldModel As Dictionary(Of String, Object) = (Me.OldModel.AsDictionary())
                Dim dNewModel As Dictionary(Of String, Object) = Me.Model.AsDictionary()

                ' Only keys present in the old model are examined, so a property that exists only
                ' in the new dictionary is never reported.
                Dim ModifiedKeyValuePairs As IEnumerable(Of KeyValuePair(Of String, Object)) = dOldModel.Where(Function(kp) Not Me.FieldValuesEqual(kp.Key, kp.Value, dNewModel))
                cf = New Dictionary(Of String, FieldChangedInfo)

                For Each aModifiedKeyValuePair As KeyValuePair(Of String, Object) In ModifiedKeyValuePairs
                    If cf.ContainsKey(aModifiedKeyValuePair.Key) = False Then
                        ' The value order is new then old. For example, Name changing from "A" to
                        ' "B" is stored as Name with ("B", "A").
                        cf.Add(aModifiedKeyValuePair.Key, New FieldChangedInfo(dNewModel(aModifiedKeyValuePair.Key), aModifiedKeyValuePair.Value))
                    End If
                Next
            End If

        End If

        Return cf

    End Function

    ''' <summary>
    ''' Returns True, meaning not changed, when the new model lacks the field. Object.Equals treats
    ''' two Nothing values as equal.
    ''' </summary>
    Private Function FieldValuesEqual(oldFieldName As String, oldValue As Object, newValues As Dictionary(Of String, Object)) As Boolean

        ' New Value
        If newValues.ContainsKey(oldFieldName) = False Then
            Return True
        End If

        ' Is New Value Equal to Original Value
        If Object.Equals(oldValue, newValues(oldFieldName)) Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Starts each query from the base filter: rows that are not soft-deleted when UsesDeletedDate
    ''' is True, otherwise no condition.
    ''' </summary>
    Public Overridable Function CreateFilterArguments() As IDapperFilterArguments Implements IDapperBusinessObject.CreateFilterArguments

        Dim fa As New DapperFilterArguments(TableName)

        If UsesDeletedDate Then
            ' A row counts as active when its DeletedDate equals this constant value.
            fa.Add("DeletedDate", Torvovia.Interfaces.Constants.EmptyDateValue, "=", "", "")
        End If

        Return fa

    End Function

    Public Overridable Function IsTimeStampCurrent() As Boolean Implements IDapperBusinessObject.IsTimeStampCurrent

        ' A record with Id 0 or no timestamp has not been read from the database, so there is
        ' nothing to conflict with.
        If Me.Model.Id = 0 OrElse Me.Model.ConcurTimeStamp Is Nothing Then
            Return True
        End If

        Dim fa As IDapperFilterArguments = Me.CreateFilterArguments()
        ' Clearing the filter drops the DeletedDate condition, so a row that another user has
        ' soft-deleted is still matched by its key and timestamp.
        fa.Clear()
        fa.Add(PrimaryKeyFieldName, Me.Model.Id, "=", "", "")
        fa.Add("ConcurTimeStamp", Me.Model.ConcurTimeStamp, "=", "", "")

        ' A count of zero means the row's timestamp no longer matches the one held in Model, so
        ' ValidateRecordUsingDatabase adds the concurrency error.
        Return RecordExists(fa)

    End Function

    Public Overridable Function OpenRecord(id As Object) As IMethodResult Implements IDapperBusinessObject.OpenRecord

        Try
            ' Resets Model first, so that any failure leaves a fresh model instead of the
            ' previously opened record.
            Me.AddNew()

            ' NOTE (!!!): This really is different from Params.IsNew
            If id = Me.Model.CreateNewInstance.Id Then
                Return New MethodResult(IMethodResult.MethodResultStatus.ParameterError, "Unable to open record where Id has not been specified.")
            End If

            Dim fa As IDapperFilterArguments = Me.CreateFilterArguments()
            ' The cleared filter lets a soft-deleted record be opened by its key, which
            ' ReActivateRecord relies on.
            fa.Clear()
            fa.Add(PrimaryKeyFieldName, id, "=", "", "")
            ' ThrowIfError turns a failed result into an exception, which the Catch below converts
            ' back into a MethodResult.
            Me.OpenRecordByFilterArguments(fa).ThrowIfError()

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

    End Function

    Public Overridable Function OpenRecordByFilterArguments(fargs As IDapperFilterArguments) As IMethodResult

        ' When no row matches, Nothing is assigned, the setter calls AddNew, and IsNew then
        ' reports the record as not found.
        Me.Model = Me.Dap.ExecuteFirstOrDefault(Of TModel)(Me.CreateSelectQuery, fargs, Nothing, "", "")

        If Me.IsNew Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ProgrammingError, $"{TableName} record not found")
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        End If

    End Function

    Public Overridable Function PopulatePropertiesFromDataRow(row As DataRow) As IMethodResult Implements IDapperBusinessObject.PopulatePropertiesFromDataRow

        Dim property_descriptor As PropertyDescriptor

        Try

            ' Columns are matched to model properties by exact-case name. Columns with no matching
            ' property are skipped.
            For Each column As DataColumn In row.Table.Columns
                property_descriptor = PropertyDescriptors.Find(column.ColumnName, False)
                If Not property_descriptor Is Nothing Then
                    ' The first error stops the loop, and fields set before it keep their new
                    ' values.
                    property_descriptor.SetValue(Model, row.Item(column))
                End If
            Next

        Catch ex As Exception
            Return New MethodResult("Failed to populate model from data row", ex)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.OK)

    End Function

    Public Overridable Function SaveRecord() As IMethodResult Implements IDapperBusinessObject.SaveRecord

        Try
            Dim brm As New MethodResult
            ' The event kind is chosen before the save, from whether the record was new when the
            ' call began.
            Dim eAction As IObjectEvents.zalbeRexAction

            If IsNew Then
                eAction = IObjectEvents.zalbeRexAction.ssItemAdded
            Else
                eAction = IObjectEvents.zalbeRexAction.ssItemChanged
            End If

            'Validate record
            Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
            If Not Me.SkipDbUniquenessCheck Then
                ' Runs only the timestamp concurrency check in the base class.
                ' SkipDbUniquenessCheck turns it off.
                ValidateRecordUsingDatabase(errors)
            End If

            If errors.Count > 0 Then
                Return New MethodResult(errors)
            End If

            ' Validation runs even when nothing changed, so a stale timestamp is reported before
            ' the unchanged case is detected.
            If Not Me.HasChanges() Then
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
            End If

            If Me.IsNew Then
                Dim iResult As InsertResult = Me.InsertItem(Me.Model)
                ' A Nothing identity becomes the default value of TKey. The returned timestamp is
                ' stored so the next IsTimeStampCurrent check matches the inserted row.
                Me.Model.Id = If(iResult.Id, CType(Nothing, TKey))
                Me.Model.ConcurTimeStamp = iResult.ConcurTimeStamp
            Else
                Me.UpdateItem(Me.Model)
            End If

            If BroadcastEvents Then
                ' Sends the key after an insert has assigned it.
                Me.Broadcast(eAction, Me.Model.Id)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            Return New MethodResult($"Error saving {ClassNameToText}", ex)
        End Try

    End Function

#Region "DeleteRecord"

    Public Overridable Function HasChanges() As Boolean Implements IDapperBusinessObject.HasChanges

        If OldModel Is Nothing Then Return True

        ' Relies on the model's Equals override to compare field values. OldModel is not refreshed
        ' here after a save.
        If Me.Model.Equals(OldModel) Then
            Return False
        Else
            Return True
        End If

    End Function

    Public Overridable Sub Clone() Implements IDapperBusinessObject.Clone
        ' An Id of 0 makes IsTimeStampCurrent treat the copy as unsaved.
        Me.Model.Id = 0
    End Sub

    Public Function DeleteRecordsByIds(ids As Object(), ignoreWarnings As Boolean) As IMethodResult Implements IDapperBusinessObject.DeleteRecordsByIds

        Try
            ' Keys are deleted in groups of up to 2000, each group going through the normal
            ' per-record delete path.
            For Each batch As IEnumerable(Of Object) In ids.InBatches(2000)

                Dim fargs As IDapperFilterArguments = Me.CreateFilterArguments
                fargs.Clear()
                ' The whole batch list is passed as one filter value for the key field.
                fargs.Add(PrimaryKeyFieldName, batch.ToList, "=", "", "")

                ' The first failing batch stops the loop. Rows in earlier batches stay deleted
                ' unless an enclosing transaction is rolled back.
                Me.DeleteRecordsByFilterArguments(fargs, ignoreWarnings).ThrowIfError
            Next

        Catch ex As MethodResultException
            ' Returns the MethodResult carried by ThrowIfError unchanged, so the caller sees the
            ' original failure.
            Return ex.MethodResult
        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.OK)

    End Function

    Public Overridable Function DeleteRecord(id As Object, ignoreWarnings As Boolean) As IMethodResult Implements IDapperBusinessObject.DeleteRecord

        Try

            ' NOTE (!!!): This really is different from Params.IsNew
            If id = Me.Model.CreateNewInstance.Id Then
                Return New MethodResult(IMethodResult.MethodResultStatus.ParameterError, "Unable to delete record where Id has not been specified.")
            End If

            ' Order matters: the delete-permission check comes first, then children, then the main
            ' row, so a refusal leaves everything untouched.
            Dim r As IMethodResult = Me.DeleteRecordOk(id, ignoreWarnings)
            If r.IsSuccessful = False Then
                Return r
            End If

            r = Me.DeleteChildren(id)
            If r.IsSuccessful = False Then
                Return r
            End If

            ' Delete main row
            Dim sql As String = Me.CreateDeleteQuery()

            Dim fargs As IDapperFilterArguments = Me.CreateFilterArguments()
            ' Clearing the filter means the row is matched by key alone, whether or not it is
            ' already soft-deleted.
            fargs.Clear()
            fargs.Add(PrimaryKeyFieldName, id, "=", "", "")
            sql += fargs.AsWhereText

            Dim con As IDbConnection = Dap.GetConnection()
            Try
                ' Runs inside the shared transaction when one is set, and uses the optional
                ' timeout when it has a value.
                con.Execute(sql, fargs.BuildParameters, DbTransaction, DefaultCommandTimeout)
            Finally
                ' A connection used by a transaction is left open for the transaction's owner.
                ' Only a connection without a transaction is closed here.
                If Me.DbTransaction Is Nothing Then
                    con.Close()
                End If
            End Try

            If BroadcastEvents Then
                Me.Broadcast(IObjectEvents.zalbeRexAction.ssItemDeleted, id)
            End If

        Catch ex As Global.System.Data.SqlClient.SqlException When ex.Number = 547
            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
        Catch ex As Exception
            Return New MethodResult("Error Deleting '" & Me.TableName & "' Record: " & ex.Message, ex)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.OK)

    End Function

    Public Overridable Function ReActivateRecord(id As Object) As IMethodResult Implements IDapperBusinessObject.ReActivateRecord
        Try

            ' Without soft deletes there is nothing to restore, so the call reports success at
            ' once.
            If Me.UsesDeletedDate = False Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

            ' OpenRecord can load the soft-deleted row because it clears the DeletedDate filter.
            Me.OpenRecord(id).ThrowIfError()

            ' The original deletion time is saved before it is cleared so that it can be passed to
            ' ReActivateChildren.
            Dim dt As Date = Me.Model.DeletedDate

            Me.Model.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

            ' Saved through the normal path, so validation, the concurrency check and the change
            ' broadcast all apply.
            Me.SaveRecord.ThrowIfError()

            Me.ReActivateChildren(id, dt).ThrowIfError()

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As MethodResultException
            Return ex.MethodResult
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.UnableToComplete, ex)
        End Try

    End Function

    Public Overridable Function DeleteRecordsByFilterArguments(fargs As IDapperFilterArguments, ignoreWarnings As Boolean) As IMethodResult

        Try
            ' Reads only the key column for the rows matched by the filter, and keeps them as
            ' TModel instances.
            Dim mra As IEnumerable(Of IDapperEntityModel) = Me.FetchListWithProperties({PrimaryKeyFieldName}, fargs)

            If mra.Count = 0 Then
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
            End If

            ' We don't want it to raise notifications every time an individual item is deleted,
            ' we want a bulk one instead.
            BroadcastEvents = False
            For Each m As IDapperEntityModel In mra
                ' Each row goes through DeleteRecord, including its checks and child deletion. The
                ' first failure aborts the remaining rows.
                Me.DeleteRecord(m.Id, ignoreWarnings).ThrowIfError()
            Next
            BroadcastEvents = True

            ' An empty filter is reported as ssItemEmptied, and any other filter as ssItemDeleted.
            ' Both send 0 as the value.
            If fargs.Count = 0 Then
                If BroadcastEvents Then Broadcast(IObjectEvents.zalbeRexAction.ssItemEmptied, 0)
            Else
                If BroadcastEvents Then Broadcast(IObjectEvents.zalbeRexAction.ssItemDeleted, 0)
            End If

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.ProgrammingError,
                                    $"Error deleting record in {TableName}: {ex.Message}") With {.Exception = ex}
        Finally
            BroadcastEvents = True
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.OK)

    End Function

#End Region

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        ' Reports a stale timestamp as a ConcurTimeStamp error, using the overridable message.
        If Me.IsTimeStampCurrent = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", Me.ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Makes the protected overridable check reachable through the interface.
    ''' </summary>
    Private Sub IDapperBusinessObject_ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult)) Implements IDapperBusinessObject.ValidateRecordUsingDatabase
        ValidateRecordUsingDatabase(errors)
    End Sub

    Public Overridable Function ListIsUnique(models As IEnumerable(Of IDapperQueryModel), model As IDapperQueryModel) As Boolean

        'Compare model to list
        Dim m As IDapperEntityModel = Me.PopulateModelFromQueryModel(model)
        For Each existingModel As IDapperQueryModel In models
            ' Skips the entry equal to the model being tested, so the model does not match against
            ' itself.
            If Not existingModel.Equals(model) Then
                Dim comparisonModel As IDapperEntityModel = Me.PopulateModelFromQueryModel(existingModel)
                If m.Equals(comparisonModel) Then
                    Return False
                End If
            End If
        Next

        ' An empty list, or one with no equal entity, counts as unique.
        Return True

    End Function

    Private Function IDapperBusinessObject_ListIsUnique(models As IEnumerable(Of IDapperQueryModel), model As IDapperQueryModel) As Boolean Implements IDapperBusinessObject.ListIsUnique
        ' Only the single model is checked for Nothing. The models list is passed through
        ' unchecked.
        If model IsNot Nothing Then
            ' The list is passed on as it is.
            Return ListIsUnique(models, model)
        Else
            Throw New ArgumentException("Failed to check if list is unique: invalid list of models")
        End If
    End Function

#Region "Fetch List methods"

    Public Overridable Function FetchListWithProperties(fieldNames As String(), args As IDapperFilterArguments) As IEnumerable(Of IDapperEntityModel) Implements IDapperBusinessObject.FetchListWithProperties

        Dim properties As New List(Of String)
        Dim listFieldNames As List(Of String) = fieldNames.ToList
        ' The key is always selected so that each returned model carries its Id, which
        ' DeleteRecordsByFilterArguments relies on.
        If Not listFieldNames.Contains(PrimaryKeyFieldName) Then
            listFieldNames.Add(PrimaryKeyFieldName)
        End If
        For Each fieldName As String In listFieldNames
            ' Names are qualified with the table. For example, Name on table Foo with key FooId
            ' gives "SELECT Foo.Name,Foo.FooId FROM Foo".
            properties.Add($"{TableName}.{fieldName}")
        Next

        Dim sql As String = $"SELECT {String.Join(",", properties)} FROM {TableName}"

        Return Dap.ExecuteToArray(Of TModel)(sql, args, Nothing, "", "")

    End Function

    Public Overridable Function FetchListWithProperties(args As IDapperFilterArguments) As IEnumerable(Of IDapperEntityModel) Implements IDapperBusinessObject.FetchListWithProperties
        ' Selects every column, and the rows are shaped by args through Dap.
        Return Dap.ExecuteToArray(Of TModel)(CreateSelectQuery(), args, Nothing, "", "")
    End Function

    Public Overridable Function FetchList(Optional args As IDapperFilterArguments = Nothing) As Object Implements IDapperBusinessObject.FetchList
        ' Returns the TModel array typed as Object, as the interface requires.
        Return Dap.ExecuteToArray(Of TModel)(CreateSelectQuery(), args, Nothing, "", "")
    End Function

    Public Overridable Function FetchListForListControl(Optional fargs As IDapperFilterArguments = Nothing) As IBindingList Implements IDapperBusinessObject.FetchListForListControl
        ' The base class returns an empty binding list without querying the database. Subclasses
        ' that need data must override this.
        Return New BindingList(Of IDapperQueryModel)
    End Function

    Public Overridable Function FetchListForComboControl() As IEnumerable(Of Object) Implements IDapperBusinessObject.FetchListForComboControl
        Dim fa As IDapperFilterArguments = Me.CreateFilterArguments()
        ' Adds a DeletedDate-later-than-now condition to the default filter arguments before
        ' handing them to the abstract overload.
        fa.Add("DeletedDate", Now, ">", "", "")
        Return FetchListForComboControl(fa)
    End Function

#End Region

#Region "Utility Functions"

    Public Overridable Function RecordCount(args As IDapperFilterArguments) As Integer Implements IDapperBusinessObject.RecordCount

        'Execute query
        Dim recordCnt As Integer

        Dim con As IDbConnection = Dap.GetConnection()
        Try
            ' The COUNT text is joined with the filter's WHERE text, so the count honours the same
            ' conditions as the fetch methods.
            Dim sql As String = CreateRecordCountQuery() + args.AsWhereText
            Dim argsp As Object = args?.BuildParameters
            ' QuerySingle expects exactly one row, which an aggregate COUNT without GROUP BY
            ' returns.
            recordCnt = con.QuerySingle(Of Integer)(sql, argsp, Me.DbTransaction, Me.DefaultCommandTimeout)
        Finally
            If Me.DbTransaction Is Nothing Then
                con.Close()
            End If
        End Try

        Return recordCnt

    End Function

    Public Overridable Function RecordExists(id As Object) As Boolean Implements IDapperBusinessObject.RecordExists

        Dim fa As IDapperFilterArguments = Me.CreateFilterArguments()
        ' Clearing the filter makes a soft-deleted row with this key count as existing.
        fa.Clear()
        fa.Add(PrimaryKeyFieldName, id, "=", "", "")

        Return RecordExists(fa)

    End Function

    Public Overridable Function RecordExists(args As IDapperFilterArguments) As Boolean Implements IDapperBusinessObject.RecordExists
        ' Any count above zero counts as a match, so duplicate rows are not distinguished from a
        ' single row.
        Return RecordCount(args) > 0
    End Function

#Region "Insert - Update"

    ''' <summary>
    ''' Receives the Id and ConcurTimeStamp columns selected after the insert statement.
    ''' </summary>
    Public Class InsertResult
        Public Property Id() As Object
        Public Property ConcurTimeStamp() As Byte()
    End Class

    Public Function InsertItem(item As IDapperEntityModel) As InsertResult

        'Execute insert statement
        Dim iResult As InsertResult
        Dim con As IDbConnection = Dap.GetConnection()
        Try
            ' Dapper binds the item's properties to the @ parameters by name. QuerySingle fails
            ' unless the read-back SELECT returns exactly one row.
            iResult = con.QuerySingle(Of InsertResult)(CreateInsertQuery(), item, Me.DbTransaction, Me.DefaultCommandTimeout)
        Finally
            If Me.DbTransaction Is Nothing Then
                con.Close()
            End If
        End Try

        Return iResult

    End Function

    Public Function UpdateItem(item As IDapperEntityModel) As Integer Implements IDapperBusinessObject.UpdateItem

        'Execute update statement

        Dim outp As Integer

        Dim con As IDbConnection = Dap.GetConnection()
        Try
            Dim fa As IDapperFilterArguments = Me.CreateFilterArguments()
            fa.Clear()
            ' The key name and value come from the item passed in, not from Model, so any entity
            ' instance can be updated by its own key.
            fa.Add(item.GetPrimaryKeyFieldName, item.Id, "=", "", "")
            Dim sql As String = CreateUpdateQuery() & fa.AsWhereText
            ' Returns the number of rows affected, so 0 means no row had that key.
            outp = con.Execute(sql, item, Me.DbTransaction, Me.DefaultCommandTimeout)
        Finally
            If Me.DbTransaction Is Nothing Then
                con.Close()
            End If
        End Try

        Return outp

    End Function


#End Region

#Region "Misc"

    Public Overridable Sub Broadcast(eAction As IObjectEvents.zalbeRexAction, Values As Object) Implements IDapperBusinessObject.Broadcast
        ' Events are sent only when SysArgs has an ObjectEvents sink. The runtime type name
        ' identifies the sender, so subclasses report their own name.
        If Me.SysArgs.ObjectEvents Is Nothing = False Then
            Me.SysArgs.ObjectEvents.ObjectChanged(Me.GetType().Name, eAction, Values)
        End If
    End Sub

    Public Function GetLikeList(searchValue As String, findMember As String) As String() Implements IDapperBusinessObject.GetLikeList
        ' Defaults the result size to 20 rows.
        Return GetLikeList(searchValue, findMember, 20)
    End Function

    Public Overridable Function GetLikeList(searchValue As String, findMember As String, returnCount As Integer) As String() Implements IDapperBusinessObject.GetLikeList
        Dim Query As String, thisDataTable As DataTable

        ' The column name is bracket-quoted and the search text is passed as a parameter, so
        ' neither becomes raw SQL. returnCount is placed directly into TOP.
        Dim quotedMember As String = QuoteIdentifier(findMember)
        Query = $"SELECT TOP {returnCount} {quotedMember} FROM {TableName} WHERE {quotedMember} LIKE @searchValue"
        Using cmd As DbCommand = Me.SysArgs.Db.GetSqlStringCommand(Query)
            ' Wraps the value in % on both sides, so it matches anywhere in the column. For
            ' example, "ab" becomes "%ab%".
            Me.SysArgs.Db.AddInParameter(cmd, "@searchValue", DbType.String, $"%{searchValue}%")
            thisDataTable = Me.SysArgs.Db.ExecuteDataSet(cmd, Me.DbTransaction).Tables(0)
        End Using

        Dim listString As New List(Of String)
        For Each Row As DataRow In thisDataTable.Rows
            ' Reads the column by its unquoted name, which is the name the result set carries.
            listString.Add(Row.Item(findMember).ToString())
        Next

        Return listString.ToArray

    End Function

    Public Overridable Function FindRecord(searchValue As String, findMember As String) As IMethodResult Implements IDapperBusinessObject.FindRecord

        Try

            ' Resets Model before searching, so a miss leaves a fresh model rather than the
            ' previous record.
            Me.AddNew()
            If String.IsNullOrEmpty(searchValue) Then Return New MethodResult(IMethodResult.MethodResultStatus.ParameterError,
                                                            "Unable to open record where search value has not been specified.")
            If String.IsNullOrEmpty(searchValue) Then Return New MethodResult(IMethodResult.MethodResultStatus.ParameterError,
                                                            "Unable to open record where search value has not been specified.")

            Dim sql As String
            ' Takes the first row whose column contains the search text, using the same quoting
            ' and wildcards as GetLikeList.
            sql = $"SELECT TOP 1 * FROM {TableName} WHERE {QuoteIdentifier(findMember)} LIKE @searchValue"
            Dim con As IDbConnection = Dap.GetConnection()
            Try
                ' A miss assigns Nothing, which the Model setter turns into AddNew.
                Me.Model = con.QueryFirstOrDefault(Of TModel)(sql, New With {.searchValue = $"%{searchValue}%"}, Me.DbTransaction, Me.DefaultCommandTimeout)
            Finally
                If Me.DbTransaction Is Nothing Then
                    con.Close()
                End If
            End Try

            'issue warning if criteria doesnt return ANY record - Added a FLAG If Model is nothing..

            If (Me.IsNew) Or (Me.Model Is Nothing) = True Then
                ' NotFound is returned when the query gave no row, or when the record found counts
                ' as new.
                Return New MethodResult(IMethodResult.MethodResultStatus.NotFound)
            Else
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
            End If

        Catch ex As Exception
            Return New MethodResult(ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets a property for the current model. Property must be of simple type. Throws an exception if model was not set.
    ''' </summary>
    ''' <param name="propertyName">Name of the property</param>
    ''' <returns>Property Value</returns>
    Public Function GetValue(propertyName As String) As Object Implements IDapperBusinessObject.GetValue

        If Me.Model Is Nothing Then
            Throw New ArgumentException("GetValue Error: Model not set.")
        End If

        ' Looks up the public property on the model's runtime type by exact name.
        Dim pi As Reflection.PropertyInfo = Me.Model.GetType().GetProperty(propertyName)

        If pi Is Nothing Then
            Throw New ArgumentException($"GetValue Error: property not found - {propertyName}.")
        End If

        Return pi.GetValue(Me.Model)

    End Function

    Private Shared Function QuoteIdentifier(name As String) As String
        If name Is Nothing Then
            Throw New ArgumentNullException(NameOf(name))
        End If
        ' Closing brackets are doubled so the name cannot end the quoted identifier. For example,
        ' a]b becomes [a]]b].
        Return "[" & name.Replace("]", "]]") & "]"
    End Function

    Public Function GetAssemblyQualifiedNameOfModel() As String Implements IDapperBusinessObject.GetAssemblyQualifiedNameOfModel

        ' Gives the full type name of TModel, which callers can use to load the model type by
        ' name.
        Return GetType(TModel).AssemblyQualifiedName

    End Function

#End Region

#End Region

End Class
