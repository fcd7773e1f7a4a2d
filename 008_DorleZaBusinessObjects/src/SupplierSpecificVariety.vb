' Keeps one supplier-to-variety link as a single-row DataTable record and takes it through
' loading, validation, insert or update, deletion, list queries and file import. State lives in
' mDataRow and the flags mbIsNew, OldId and RecordIsDeleted: AddNew, RecordData and Clone set
' them, SaveRecord reads them to choose INSERT or UPDATE and to target the row, and a successful
' save copies ID into OldId. On the SQL path, ConcurTimeStamp is checked twice: a query before the
' save reports a mismatch as a validation error, and an UPDATE that touches no row returns
' FailedConcurrency. The nested FilterArguments class drives lookups, lists, counts and deletes,
' and FieldNames keeps the column names in the order that the schema row and the SELECT use.
' SaveCheckedListData and UpdateSpecificVarieties bring a supplier's set of variety links into
' line by adding missing pairs and deleting dropped ones.
Option Explicit On
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Text

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.ComponentModel.DataAnnotations
Imports Torvovia.CoolstoreMap.Functions
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports DorleZa.DapperObjects

''' <summary>
''' One link between a supplier and a variety in [dbo].[SupplierSpecificVariety], held in mDataRow.
''' Desktop and SmartPhone clients go through DalvaVanProvider, and other clients run SQL directly.
''' </summary>
<DataContract()> _
Public Class SupplierSpecificVariety
    Inherits BaseBusinessClass
    Implements IFileImportObjectValidator

#Region " Business Object Members "


    ''' <summary>
    ''' Each constructor passes its system arguments and/or transaction to the base class. mSysArgs
    ''' and mDbTransaction are later handed on to the related Supplier and Variety objects and to
    ''' the helper instances this class creates for checks and lists.
    ''' </summary>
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
    ''' Runs during base construction. It sets the readable class name used in error messages and
    ''' marks the type as one that has a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        'Set up literal names
        Me.ClassNameAsWords = ClassNameToText
        'Setup Database Table
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Returns the same six-column SELECT that the list helpers below use, so every loaded row has
    ''' the columns that FieldNames.ToArray expects.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return SupplierSpecificVariety.FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter turns the current row into a dictionary. The setter copies a dictionary into the
    ''' row and rebuilds the flags from the data, so a record restored this way saves like one
    ''' opened from the database.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))

            ' The copy needs a row to write into, so an object that has never had AddNew or an
            ' open gets a fresh row first.
            If Me.mDataRow Is Nothing Then
                Me.NewData()
            End If

            'Set current record data in this object
            Data.RecordDataToDataRow(value, Me.mDataRow)

            'Setup Variables
            Me.OldId = Me.ID
            ' An id of 0 means the row has never been stored, so the next SaveRecord inserts it.
            ' For example, a dictionary with SupplierSpecificVarietyId 15 gives mbIsNew False and
            ' OldId 15, and the update targets row 15.
            Me.mbIsNew = CInt(Me.mDataRow(SupplierSpecificVariety.FieldNames.SupplierSpecificVarietyId)) = 0
            ' Any DeletedDate other than the empty-date marker counts as deleted.
            Me.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Builds the in-memory schema with the defaults a new row starts with. AddNew and InitDataRow
    ''' depend on these columns existing under the FieldNames names.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        'NOTE THAT Init DataRow gets the schema info from this DataTable.

        Me.mDataTable = New DataTable   'Create Table

        With Me.mDataTable
            Dim dc As DataColumn
            ' A default of 0 makes a freshly created row read as new in RecordData, and OpenRecord
            ' refuses id 0.
            dc = New DataColumn(SupplierSpecificVariety.FieldNames.SupplierSpecificVarietyId, GetType(Integer))            'Create Column
            dc.DefaultValue = 0
            .Columns.Add(dc)                'Add Column to Table

            'AddForeignKey Fields 
            dc = New DataColumn(SupplierSpecificVariety.FieldNames.SupplierId, GetType(Integer))            'Create Column
            ' -1 means no linked record. The Supplier and Variety properties test for -1 and give
            ' a blank related object instead of opening one. ValidateRecord only rejects 0, so -1
            ' is not treated as missing there.
            dc.DefaultValue = -1
            .Columns.Add(dc)                'Add Column to Table
            dc = New DataColumn(SupplierSpecificVariety.FieldNames.VarietyId, GetType(Integer))            'Create Column
            dc.DefaultValue = -1
            .Columns.Add(dc)                'Add Column to Table
            dc = New DataColumn(SupplierSpecificVariety.FieldNames.DeletedDate, GetType(Date))            'Create Column
            ' New rows start as not deleted. RecordIsDeleted compares against this same marker.
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)                'Add Column to Table


            ' There is no default, so the value is DBNull until AddNew sets it. The
            ' CreatedDateTime property turns DBNull into Date.MinValue.
            dc = New DataColumn(SupplierSpecificVariety.FieldNames.CreatedDateTime, GetType(Date))                   'Create Column
            .Columns.Add(dc)                                        'Add Column to Table

            ' The timestamp starts empty. Inserts fill it from the @ConcurTimeStamp output
            ' parameter, and updates send it back for the WHERE check.
            dc = New DataColumn(SupplierSpecificVariety.FieldNames.ConcurTimeStamp, GetType(Byte()))                   'Create Column
            dc.DefaultValue = Nothing
            .Columns.Add(dc)                                        'Add Column to Table

        End With
    End Sub

#Region " BaseBusinessClass Overrides "

    ''' <summary>
    ''' Lets base-class code build filters that know this table's columns and carry the default
    ''' deleted-date parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New SupplierSpecificVariety.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property name used in a filter expression to its column. Because DISPLAY_FIELDNAME is
    ''' "SupplierId", a member named SupplierId matches the second case. Names with no case, such as
    ''' the Supplier or Variety navigation properties, throw NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return SupplierSpecificVariety.FieldNames.SupplierSpecificVarietyId
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case SupplierSpecificVariety.FieldNames.VarietyId
                Return SupplierSpecificVariety.FieldNames.VarietyId
            Case SupplierSpecificVariety.FieldNames.DeletedDate
                Return SupplierSpecificVariety.FieldNames.DeletedDate
            Case SupplierSpecificVariety.FieldNames.CreatedDateTime
                Return SupplierSpecificVariety.FieldNames.CreatedDateTime
            Case SupplierSpecificVariety.FieldNames.ConcurTimeStamp
                Return SupplierSpecificVariety.FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returning False opts this type out of the generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property


    '-----------------------------------------------------------------------------------------------------------------------------------------------------

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Shows only the supplier id number, so two links for the same supplier and different
    ''' varieties produce the same text, for example "7" for both. ToString returns the same value.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sReturn As New StringBuilder

            ' Use for unique display field(s)
            If sReturn.Length > 0 Then sReturn.Append(", ")
            sReturn.Append(Me.SupplierId.ToString)
            Return sReturn.ToString
        End Get
    End Property

    ''' <summary>
    ''' An empty string means no member is named for finding a record.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            'returns name of member used for finding a record
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' The identity column serves as both the primary key and the list value member.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return SupplierSpecificVariety.FieldNames.SupplierSpecificVarietyId
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return SupplierSpecificVariety.FieldNames.SupplierSpecificVarietyId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            'returns name of DisplayMember, displayed to user e.g. in lists etc
            Return SupplierSpecificVariety.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return SupplierSpecificVariety.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' DBNull reads as 0, so callers that compare ID to 0, such as the relationship properties and
    ''' DeleteRecord, treat an unset id like a new one.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(SupplierSpecificVariety.FieldNames.SupplierSpecificVarietyId)) Then
                Return 0
            Else
                Return mDataRow(SupplierSpecificVariety.FieldNames.SupplierSpecificVarietyId)
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, and the getter then reports them as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow(SupplierSpecificVariety.FieldNames.SupplierSpecificVarietyId) = DBNull.Value
            Else
                mDataRow(SupplierSpecificVariety.FieldNames.SupplierSpecificVarietyId) = Value
            End If
        End Set
    End Property


#End Region

#End Region

#Region " Data Properties "

    ''' <summary>
    ''' This property reads and writes the "SupplierId" column through DISPLAY_FIELDNAME, so the
    ''' display column and this foreign key are the same column. CInt throws if the column holds
    ''' DBNull.
    ''' </summary>
    <DisplayName("Supplier")> _
    <RadPropertyKey(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.DISPLAY_FIELDNAME)> _
    <Required(ErrorMessage:="Supplier is required")> _
    <UIHint("DDLSuppliers")> _
    <RadListFilter(True, 0)> _
    Public Property SupplierId() As Integer
        Get
            Return CInt(mDataRow(SupplierSpecificVariety.DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As Integer)
            mDataRow(SupplierSpecificVariety.DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' This property reads and writes the VarietyId column directly. The attributes mark it
    ''' required and supply the drop-down hint for UI binding.
    ''' </summary>
    <DisplayName("Variety")> _
    <RadPropertyKey(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.VarietyId)> _
    <Required(ErrorMessage:="Variety is required")> _
    <UIHint("DDLVarietys")> _
    <RadListFilter(True, 0)> _
    Public Property VarietyId() As Integer
        Get
            Return CInt(mDataRow(SupplierSpecificVariety.FieldNames.VarietyId))
        End Get
        Set(ByVal value As Integer)
            mDataRow(SupplierSpecificVariety.FieldNames.VarietyId) = value
        End Set
    End Property

    ''' <summary>
    ''' Soft-delete marker. The setter keeps RecordIsDeleted in step with the stored value.
    ''' </summary>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.DeletedDate)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow(SupplierSpecificVariety.FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            ' Date.MinValue is normalised to the empty marker. For example, setting Date.MinValue
            ' stores EmptyDateValue and leaves RecordIsDeleted False, the same as clearing the
            ' date.
            If value = Date.MinValue Then value = Constants.EmptyDateValue
            Me.RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow(SupplierSpecificVariety.FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only. The only assignment in this class is in AddNew, and the INSERT statement omits
    ''' this column, so the value written there is not sent by the insert.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.CreatedDateTime)> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(SupplierSpecificVariety.FieldNames.CreatedDateTime)) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow(SupplierSpecificVariety.FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holds the row version used for optimistic concurrency. DBNull is returned as Nothing, and
    ''' IsTimeStampCurrent and the UPDATE parameter use it as read.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.ConcurTimeStamp)> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(SupplierSpecificVariety.FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(SupplierSpecificVariety.FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(SupplierSpecificVariety.FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region

#Region " Relationship Management "

    'Declare private member variable 
    Private _supplier As Supplier
    ''' <summary>
    ''' Caches for the related records. They are created lazily and reloaded when the foreign key no
    ''' longer matches the cached ID.
    ''' </summary>
    Private _variety As Variety

    ''' <summary>
    ''' Returns the Supplier record for SupplierId, loading it on first use and again whenever
    ''' SupplierId changes. Opening the record shares this object's system arguments and
    ''' transaction.
    ''' </summary>
    Public ReadOnly Property Supplier() As Supplier
        Get
            If _supplier Is Nothing Then
                _supplier = New Supplier(Me.mSysArgs, Me.mDbTransaction)
                _supplier.AddNew()
            End If
            With _supplier
                ' The cache is only refreshed on a mismatch. For example, a cached supplier with
                ' ID 3 and SupplierId 7 triggers OpenRecord(7), and SupplierId -1 resets the cache
                ' to a blank new Supplier.
                If CInt(.ID) <> Me.SupplierId Then
                    If Me.SupplierId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(Me.SupplierId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is dropped before the throw, so the next read starts over
                            ' instead of returning a half-opened object.
                            _supplier = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _supplier
        End Get
    End Property

    ''' <summary>
    ''' Same lazy load and refresh as Supplier, keyed on VarietyId. A failed open clears the cache
    ''' and throws ApplicationException with the open's error message.
    ''' </summary>
    Public ReadOnly Property Variety() As Variety
        Get
            If _variety Is Nothing Then
                _variety = New Variety(Me.mSysArgs, Me.mDbTransaction)
                _variety.AddNew()
            End If
            With _variety
                If CInt(.ID) <> Me.VarietyId Then
                    If Me.VarietyId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As IMethodResult = .OpenRecord(Me.VarietyId)
                        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _variety = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _variety
        End Get
    End Property


#End Region

#Region " Data Access Methods "


    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Resets the object to an unsaved record. OldId 0 and mbIsNew True make the next SaveRecord
    ''' insert.
    ''' </summary>
    Public Overrides Sub AddNew()

        Me.mbIsNew = True
        Me.OldId = 0

        'Create new DataRow
        Me.RecordIsDeleted = False
        ' The new row takes the schema defaults: id 0, SupplierId and VarietyId -1, and an empty
        ' timestamp.
        Me.mDataRow = Me.CreateDataRow
        ' The local clock is stamped here, not the server date that DeleteRecord uses.
        Me.mDataRow(SupplierSpecificVariety.FieldNames.CreatedDateTime) = Date.Now()

        Me.mDataRow(SupplierSpecificVariety.FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Supplier, variety, dates and timestamp stay as
    ''' they were, and the id and OldId go to 0, so the next save inserts a new row.
    ''' </summary>
    Public Overrides Sub Clone()
        Me.mbIsNew = True
        OldId = 0
        Me.mDataRow(SupplierSpecificVariety.FieldNames.SupplierSpecificVarietyId) = 0 'Reset Id
    End Sub

    ''' <summary>
    ''' Adds nothing to the base check. The override only forwards the filter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Dim blnRecordExists As Boolean
        blnRecordExists = MyBase.RecordExists(filterArgs)
        Return blnRecordExists
    End Function

    ''' <summary>
    ''' Checks for a row by primary key. Nothing converts to 0 and is looked up as id 0, and a
    ''' non-numeric value makes CType throw.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull is answered without a query.
        If IsDBNull(value) Then Return False

        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
        End With

        Return Me.RecordExists(filterArgs)

    End Function


    ''' <summary>
    ''' Shapes a row passed in by the caller after this type's schema. A throwaway instance supplies
    ''' a correctly built row, and the base overload copies the structure for the listed fields.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        'sets size and structure of datarow.
        'invoked for Nonfull data row notation

        'need to define index because there is more than 1 DataRowCollection Init method.

        Dim tempObject As New SupplierSpecificVariety(Me.mSysArgs, Me.mDbTransaction)
        ' The temporary instance exists only to reach its mDataTable, which the base construction
        ' path builds through mDataTableInit.
        Dim tempDataRow As DataRow = tempObject.mDataTable.NewRow

        Me.InitDataRow(dataRow, tempDataRow, SupplierSpecificVariety.FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Passes the code straight to the base lookup with Int32 as the id type.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer

        Return MyBase.GetIdByCode(Of Int32)(value)

    End Function

    ''' <summary>
    ''' Same array as FieldNames.ToArray, a new array on each call.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return SupplierSpecificVariety.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Loads a record by primary key into this object through the filter path. CType throws for
    ''' values that cannot convert to Integer.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        'Create Db and open record

        If CType(value, Integer) = 0 Then
            ' Id 0 is refused without touching the database. This also covers Nothing, which
            ' converts to 0.
            Return New MethodResult(IMethodResult.MethodResultStatus.FailedValidation, "Unable to open record where Id has not been specified.")
        Else
            '----------------------------------------

            Dim filterArgs As New SupplierSpecificVariety.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id = CType(value, Integer)
            End With
            Return Me.OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' No extra behaviour. Loading is left entirely to the base class.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The parameterless save goes to the base class. Whether that reaches the broadcasting
    ''' overload below is decided there.
    ''' </summary>
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult

        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves this row and returns a MethodResult describing the outcome. The action type is fixed
    ''' from mbIsNew before anything runs, so the audit and broadcast report AddNew or Edit as the
    ''' row was before saving.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim methodResult As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction
        Dim errors As List(Of IValidateRecordResult)

        ' mbIsNew also decides INSERT or UPDATE in SaveRecordDbCommandCreate, so these two choices
        ' always agree within one save.
        If Me.mbIsNew Then
            action = IObjectEvents.zalbeRexAction.AddNew
        Else
            action = IObjectEvents.zalbeRexAction.Edit
        End If

        Select Case Me.mSysArgs.ClientType
            ' Desktop and SmartPhone clients hand the save to DalvaVanProvider. None of the
            ' validation or concurrency checks below run on this side, and a failure comes back as
            ' Unknown with the provider's message.
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.SmartPhone

                Dim mr As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then Me.Broadcast(action, Me.ID)
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Unknown
                End If
                Return mr

            Case Else

                ' The flag is cleared up front and only set again when the UPDATE matches no row,
                ' telling the caller to reload before retrying.
                Me.ReOpenRequired = False
                'Check Valid data
                errors = Me.ValidateRecord
                'Additional Record Validation
                ValidateRecordUsingDatabase(errors)

                ' Checks run in this order: field errors and the concurrency check come first, and
                ' a row with no changes returns Successful without any SQL being run.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not Me.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Else
                    Try
                        ' mbIsNew is passed for bIsInsert as well, so the parameter directions
                        ' match the INSERT or UPDATE chosen.
                        Dim myCommand As DbCommand = Me.SaveRecordDbCommandCreate(Me.mDb, Me.mbIsNew)

                        'Execute Method 
                        Dim ra As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)

                        ' Zero rows affected means the UPDATE's WHERE found no row with OldId and
                        ' the sent timestamp. That happens when another save changed the row in
                        ' between or the row is gone.
                        If ra = 0 Then
                            Me.ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.FailedConcurrency)
                        End If

                        If Me.mbIsNew Then
                            ' The identity read back by the insert batch becomes the row id before
                            ' the audit and broadcast run, so both see the real key.
                            Me.mDataRow(SupplierSpecificVariety.FieldNames.SupplierSpecificVarietyId) = CInt(mDb.GetParameterValue(myCommand, "ReturnId"))
                        End If
                        ' Both statements return the current timestamp through the InputOutput or
                        ' Output parameter, and it is stored so the next update passes the
                        ' concurrency check.
                        If SupplierSpecificVariety.FieldNames.ConcurTimeStamp.Length > 0 Then Me.mDataRow(SupplierSpecificVariety.FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myCommand, "ConcurTimeStamp")
                        ' The audit runs before AcceptChanges, so any change tracking it reads
                        ' still reflects this save.
                        Me.SaveRecordAudit(action)
                        ' Marks the row as unchanged after a successful write.
                        Me.mDataRow.AcceptChanges()

                        If broadCastEvents Then Me.Broadcast(action, Me.ID)
                        ' From here on, updates target the saved id. After an insert, OldId moves
                        ' from 0 to the new identity.
                        Me.OldId = Me.ID
                        Me.mbIsNew = False
                        methodResult.Result = IMethodResult.MethodResultStatus.Successful

                    Catch ex As Exception
                        ' Any failure inside the write, including the audit or broadcast, becomes
                        ' an error result instead of an exception. Row changes made before the
                        ' failure stay in memory.
                        methodResult = New MethodResult("Error Saving Supplier Specific Variety", ex)
                    End Try
                    Return methodResult
                End If
        End Select
    End Function

    ''' <summary>
    ''' Makes the supplier's links match a checkbox list. Checked variety ids are added when no link
    ''' exists, and unchecked ids are deleted when one does, reusing this object as the working
    ''' record.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Dim parentID1 As Integer

        Select Case Me.mSysArgs.ClientType
            ' Desktop and SmartPhone hand the lists to DalvaVanProvider. On other clients the first
            ' failing save or delete ends the method with its result, and earlier changes in the
            ' loops are not undone here.
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.SmartPhone

                Dim mr As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName _
                                                                 , parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Unknown
                End If
                Return mr

            Case Else
                ' parentId is treated as a supplier id, and an unconvertible value throws here.
                parentID1 = CType(parentId, Integer)

                Dim filterArgs As New SupplierSpecificVariety.FilterArguments
                Dim i As Integer
                With filterArgs
                    ' For example, parent 7 with checked ids {2, 5}, where only (7, 2) exists,
                    ' inserts (7, 5) and leaves (7, 2) untouched.
                    For i = 0 To checkedValues.Length - 1
                        Dim checkedValue As Integer = CType(checkedValues(i), Integer)
                        .ClearFilterParameters()
                        .SupplierId = parentID1
                        .VarietyId = checkedValue
                        If Not Me.RecordExists(filterArgs) Then
                            ' AddNew replaces mDataRow, so whatever record this object held before
                            ' the call is discarded.
                            Me.AddNew()
                            Me.SupplierId = parentID1
                            Me.VarietyId = checkedValue

                            ' Saves are not broadcast, and the first failed save returns its
                            ' result. Inserts already made in this loop stay in place.
                            Dim methodResult As IMethodResult = Me.SaveRecord(False)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return methodResult
                            End If
                        End If
                    Next
                    ' For example, unchecked ids {3, 9}, where only (7, 3) exists, delete (7, 3)
                    ' and skip 9.
                    For i = 0 To unCheckedValues.Length - 1
                        Dim unCheckedValue As Integer = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        .SupplierId = parentID1
                        .VarietyId = unCheckedValue
                        If Me.RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this object and stays set after the method
                            ' returns, so it also affects later DeleteRecord and
                            ' GetDeleteFilterArguments calls on the same instance.
                            Me.EnforceDelete = True
                            Dim methodResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return methodResult
                            End If
                        End If
                    Next
                End With
                ' Reached only when every insert and delete that was attempted reported
                ' Successful.
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select

    End Function

    ''' <summary>
    ''' Left to the base class. SaveRecord uses it to skip writing an unchanged row.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand
        If Me.mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' Inserts supplier, variety and deleted date, and leaves the id and timestamp for the database
    ''' to generate.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        ' method to create common, insert, update, delete, select, count, list commands
        ' pass db to use for parameters.

        Dim s As New StringBuilder
        s.Append("INSERT INTO [dbo].[SupplierSpecificVariety](")
        s.Append(SupplierSpecificVariety.DISPLAY_FIELDNAME)
        s.Append(", VarietyId")
        s.Append(", DeletedDate")
        s.Append(") VALUES(")
        s.Append(" @SupplierId")
        s.Append(", @VarietyId")
        s.Append(", @DeletedDate")
        ' SCOPE_IDENTITY gives the identity made by this INSERT in this scope, so the follow-up
        ' SELECT reads back the new row's id and timestamp into the output parameters.
        s.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplierSpecificVariety] WHERE SupplierSpecificVarietyId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(s.ToString)

    End Function
    ''' <summary>
    ''' Builds the UPDATE whose WHERE clause also serves as the concurrency check.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        ' method to create common, insert, update, delete, select, count, list commands
        ' pass db to use for parameters.

        Dim s As New StringBuilder
        s.Append("UPDATE [dbo].[SupplierSpecificVariety] SET ")
        s.Append(Me.SaveRecordUpdateSQLGet())
        ' The row must still carry the timestamp this object loaded. Otherwise no row is affected
        ' and SaveRecord reports FailedConcurrency.
        s.Append(" WHERE SupplierSpecificVarietyId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' After a successful update, the new timestamp and the unchanged id are read back through
        ' the same parameters that the insert path uses.
        s.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SupplierSpecificVariety] WHERE SupplierSpecificVarietyId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(s.ToString)
        ' OldId is used, not ID, so the WHERE clause targets the id the record was loaded under.
        myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, Me.OldId)
        Return myDbCommand

    End Function

    ''' <summary>
    ''' Adds the three data parameters under the column names, plus the timestamp and ReturnId
    ''' parameters that both SQL batches assign.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        'Called from Save.  Use this method to add additional parameters to command
        myDb.AddInParameter(myDbCommand, SupplierSpecificVariety.DISPLAY_FIELDNAME, System.Data.DbType.Int32, Me.SupplierId)
        myDb.AddInParameter(myDbCommand, SupplierSpecificVariety.FieldNames.VarietyId, System.Data.DbType.Int32, Me.VarietyId)
        myDb.AddInParameter(myDbCommand, SupplierSpecificVariety.FieldNames.DeletedDate, System.Data.DbType.DateTime, Me.DeletedDate)

        ' The command must be a SqlCommand or this cast throws InvalidCastException. The binary
        ' parameter is added directly so that its direction can be set.
        Dim p As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no prior timestamp to send, so the parameter only receives one. An update
        ' sends the loaded value and gets the new one back.
        If bIsInsert Then
            p.Direction = ParameterDirection.Output
        Else
            p.Direction = ParameterDirection.InputOutput
            p.Value = Me.ConcurTimeStamp
        End If
        ' Receives SCOPE_IDENTITY on insert and @WhereId on update. SaveRecord only reads it for
        ' inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub


    ''' <summary>
    ''' Checks that both keys are set, without touching the database. Only 0 is rejected, so the -1
    ''' default of a new row passes here.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        'Instantiate error collection used to store errors 
        Dim errors As New List(Of IValidateRecordResult)

        ' Both checks run, so a row with both ids at 0 returns two errors.
        If Me.SupplierId = 0 Then
            errors.Add(New ValidateRecordResult(
                SupplierSpecificVariety.DISPLAY_FIELDNAME, "Supplier must be specified."))
        End If

        If Me.VarietyId = 0 Then
            errors.Add(New ValidateRecordResult(
                SupplierSpecificVariety.FieldNames.VarietyId, "Variety must be specified."))
        End If
        Return errors

    End Function

    ''' <summary>
    ''' Overridable hook for checks that need a query. Here it adds only the concurrency error,
    ''' keyed to the ConcurTimeStamp field.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        '-- Check Concurrency violation.
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult(SupplierSpecificVariety.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Queries for a row matching OldId together with the loaded timestamp. A missing or changed
    ''' row makes it return False through the base overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        'Returns true if the ConcurrencyId for the current object matches the one stored on s (or there is no concurrency field for this Object)

        If SupplierSpecificVariety.FieldNames.ConcurTimeStamp.Length = 0 Then

            Return True
        Else
            Dim filterArgs As New SupplierSpecificVariety.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                ' OldId is used rather than ID, matching the row that the UPDATE will target.
                .Id = Me.OldId
                .ConcurTimeStamp = Me.ConcurTimeStamp
            End With
            Return Me.IsTimeStampCurrent(filterArgs)
        End If

    End Function


    ''' <summary>
    ''' Deletes one record by id. On the SQL path it first loads the record into this object, runs
    ''' DeleteRecordOK and DeleteChildren, and only then issues the delete command.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        'This method overrides the BaseBusinessClass DeleteRecord method.

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.FailedValidation _
              , "Unable to delete " & Me.ClassNameAsWords & " & record where SupplierSpecificVarietyId" & " has not been specified.")
        Else
            Dim mr As IMethodResult
            Select Case Me.mSysArgs.ClientType
                ' The provider receives EnforceDelete along with the id, and a provider failure is
                ' reported as Unknown.
                Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.SmartPhone

                    mr = New MethodResult
                    If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mr.ErrorMessage) Then
                        If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        mr.Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        mr.Result = IMethodResult.MethodResultStatus.Unknown
                    End If
                    Return mr

                Case Else

                    Try
                        ' Opening replaces whatever this object held with the record being
                        ' deleted.
                        mr = Me.OpenRecord(value)
                        ' When the stored DeletedDate is earlier than the server date and
                        ' EnforceDelete is off, the method returns Successful without running the
                        ' delete, audit or broadcast.
                        If mr.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction) And Not (Me.EnforceDelete) Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                        End If

                        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return mr
                        ' The pre-delete check is called with ignoreWarnings True, so warnings
                        ' alone never stop a delete from this method.
                        mr = Me.DeleteRecordOK(value, True)
                        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return (mr)
                        ' DeleteChildren here always returns Successful, so this step does not
                        ' block the delete.
                        mr = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then Return (mr)
                        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
                        With filterArgs
                            .ClearFilterParameters()
                            .Id = CType(value, Integer)

                            ' The delete statement itself comes from the base class and is built
                            ' from an id-only filter, so exactly one key is targeted.
                            Using myCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
                            End Using
                        End With
                        Me.RecordIsDeleted = True
                        Me.DeleteRecordAudit()
                        If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    Catch e As Exception
                        ' Error number 547 is the SQL Server code for a constraint conflict. It is
                        ' turned into a friendlier foreign-key message instead of the generic one.
                        If TypeOf e Is SqlException AndAlso CType(e, SqlException).Number = 547 Then
                            Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(e.Message), e)
                        End If
                        Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & e.Message, e)
                    End Try
            End Select
        End If

    End Function

    ''' <summary>
    ''' Desktop and SmartPhone ask DalvaVanProvider. Otherwise there are no rules of its own: the
    ''' outcome depends only on the messages on mr and on ignoreWarnings, and ignoreWarnings gives
    ''' success unless an error message is present.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        'Check that the Specified Object can be deleted.
        ' most BO's will be able to be specified by virtue of having no children (use IsDeleteable).

        'This method is called from DeleteRecord to return whether the method can be deleted.

        Dim mr As New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailedValidation)

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.SmartPhone

                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    mr.Result = IMethodResult.MethodResultStatus.FailedValidation
                End If
                Return mr

            Case Else

                Dim wordsForClass As String = Me.ClassNameAsWords

                If Len(mr.ErrorMessage) > 0 Then
                    'Assume fatal error has occured.
                    Return mr
                ElseIf ignoreWarnings Then
                    'Suppress warning messages 
                    Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful)
                ElseIf Len(mr.WarningMessage) > 0 Then
                    ' A warning with ignoreWarnings off returns the FailedValidation result that
                    ' mr was created with.
                    Return mr
                Else
                    mr.Result = IMethodResult.MethodResultStatus.Successful
                    Return mr
                End If
        End Select
    End Function

    ''' <summary>
    ''' The base overload works through a fresh instance built from mSysArgs only, without this
    ''' object's mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return Me.DeleteRecordsByIds(New SupplierSpecificVariety(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter carries only the default deleted-date parameter added by the FilterArguments
    ''' constructor, with no broadcast and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function


    ''' <summary>
    ''' No child tables are handled here. The Try only guards the construction of the result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        'This method is called from DeleteRecord to delete all the child records for this Object

        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch e As Exception
            Return New MethodResult("Error deleting child records for Supplier Specific Variety", e)
        End Try
    End Function

    ''' <summary>
    ''' Builds delete filters for the by-supplier and by-variety helpers. When EnforceDelete is set,
    ''' ClearFilterParameters is called on new arguments that would otherwise carry the
    ''' constructor's default deleted-date parameter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As SupplierSpecificVariety.FilterArguments

        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs

    End Function

    ''' <summary>
    ''' Deletes every link for one supplier through the base filter delete, after building the
    ''' filter with GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsBySupplierId(ByVal value As Integer _
                        , ByVal bBroadCastEvents As Boolean _
                        , ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As SupplierSpecificVariety.FilterArguments = Me.GetDeleteFilterArguments
        filterArgs.SupplierId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Same as the supplier version, keyed on VarietyId.
    ''' </summary>
    Public Function DeleteRecordsByVarietyId(ByVal value As Integer _
                        , ByVal bBroadCastEvents As Boolean _
                        , ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As SupplierSpecificVariety.FilterArguments = Me.GetDeleteFilterArguments
        filterArgs.VarietyId() = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function


    ''' <summary>
    ''' Clears the soft-delete date on the given record and then asks for its children to be
    ''' reactivated. Any open or save failure is raised as an ApplicationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        ' Checks whether object is deleted, UndeleteDates record, Undeletes object child and system recircs.

        If SupplierSpecificVariety.FieldNames.DeletedDate.Length = 0 Then Exit Sub

        ' A separate instance does the work, so this object's loaded row and flags are left alone.
        Dim myObject As New SupplierSpecificVariety(Me.mSysArgs, Me.mDbTransaction)
        Dim mr As IMethodResult = myObject.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If
        ' Children are matched from one minute before the parent's deletion. For example, a parent
        ' deleted at 10:30 reactivates children deleted at 10:29 or later.
        Dim originalDeletedDate As Date = myObject.DeletedDate.AddMinutes(-1)

        'Change deleted date
        myObject.DeletedDate = Constants.EmptyDateValue   'ReActivateDate
        ' The DeletedDate setter has already cleared RecordIsDeleted, and this save writes the
        ' empty marker back through the normal UPDATE and concurrency check.
        mr = myObject.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(mr.ErrorMessage)
        End If

        'Undelete Children with a deleted date >= original deleted date
        Me.ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' The body is empty, so reactivation ends at the parent record for this type.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object _
                                                , ByVal originalDeletedDate As Date)

        ' undelete all immediate children with deleted date >= Original Delete Date
        ' repeat this for subchildren

    End Sub


    ''' <summary>
    ''' Returns all links that pass the default FilterArguments as fully loaded objects.
    ''' </summary>
    Public Function SupplierSpecificVarietys() As System.Linq.IQueryable(Of SupplierSpecificVariety)

        Return SupplierSpecificVarietys(New SupplierSpecificVariety.FilterArguments)

    End Function

    ''' <summary>
    ''' Runs OpenRecordSelect with the given filter and wraps each returned row in its own instance
    ''' that shares this object's system arguments and transaction.
    ''' </summary>
    Private Function SupplierSpecificVarietys(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of SupplierSpecificVariety)
        ' returns generic list of method Objects for all records.
        Dim myReturn As New List(Of SupplierSpecificVariety)
        Dim myObject As SupplierSpecificVariety

        Dim sql As String = SupplierSpecificVariety.FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty

        Dim dt As DataTable
        ' whereSql starts empty, and any restriction comes from how Data.CreateCommand applies
        ' filterArgs.
        Using dbCommand As DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sql, whereSql)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each dr As DataRow In dt.Rows
            myObject = New SupplierSpecificVariety(Me.mSysArgs, Me.mDbTransaction)
            ' Each object is filled from the fetched row instead of querying the database again.
            myObject.OpenRecordByDataRow(dr)
            myReturn.Add(myObject)
        Next
        ' AsQueryable over an in-memory array means later LINQ operators run in memory, not as
        ' SQL.
        Return (myReturn.ToArray).AsQueryable

    End Function

    ''' <summary>
    ''' Uses a fresh FilterArguments, so the list is limited only by the default deleted-date
    ''' parameter.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New SupplierSpecificVariety.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the short list used for grids and lists, or the provider's table on Desktop and
    ''' SmartPhone clients.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ''' Returns new database Connection 
        '''  filterArgs - Can contain property filterArgs.OrderByString False AS ShortListOnly to indicate orderby string

        Dim sSelect As String     'Must have two fields ID and String
        Dim sSelectOrderBy As String
        Dim sGroup As String

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.SmartPhone
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else


                ' Only the empty optional argument has a query. Any other value throws
                ' SystemException on the SQL path.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        ' LIST_SQL aliases SupplierId as [Supplier] and returns the raw id, not a
                        ' supplier description.
                        sSelect = SupplierSpecificVariety.LIST_SQL
                        sSelectOrderBy = SupplierSpecificVariety.LIST_SQL_ORDER_BY
                        sGroup = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' use arraylist of property filterName & FilterValue stored in SupplierSpecificVariety instance property FilterItems to create a where string to limit records with
                ' setup paremeters for database call based on property filterName & FilterType stored in SupplierSpecificVariety instance property FilterItems
                Dim sWhere As String = Data.CreateWhereFromArrayList(filterArgs)

                Using dbCommand As DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs _
                                                                  , sSelect, sWhere, sSelectOrderBy, sGroup)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select

    End Function

    ''' <summary>
    ''' Combo data with only the default filter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable

        Return FetchListForComboControl(New SupplierSpecificVariety.FilterArguments)

    End Function

    ''' <summary>
    ''' Builds the combo query pairing each link id with its supplier description, then passes the
    ''' pieces to the base overload with the filter's WHERE text.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        ' return datatable for use in combos

        Dim fieldListSql, fromSql, orderBySql, whereSql As String     'Must have two fields ID and String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                fromSql = ""
                whereSql = ""
                ' The LEFT OUTER JOIN keeps links whose SupplierId has no Supplier row, and their
                ' [Supplier] value comes back as NULL.
                fieldListSql = "SELECT  " & SupplierSpecificVariety.TABLE_NAME & ".SupplierSpecificVarietyId As [ID], [dbo].[Supplier].SupplierDescription AS [Supplier]" _
                    & " FROM " & SupplierSpecificVariety.TABLE_NAME _
                    & "  LEFT OUTER JOIN [dbo].[Supplier] ON " & SupplierSpecificVariety.TABLE_NAME & ".SupplierId = [dbo].[Supplier].SupplierId"
                ' Sorting by description groups a supplier's links together in the combo.
                orderBySql = " ORDER BY dbo.Supplier.SupplierDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' use arraylist of property filterName & FilterValue stored in SupplierSpecificVariety instance property FilterItems to create a where string to limit records with
        ' setup paremeters for database call based on property filterName & FilterType stored in SupplierSpecificVariety instance property FilterItems

        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        ' fromSql is empty because the FROM clause is already part of fieldListSql.
        Return FetchListForComboControl(filterArgs, fieldListSql, whereSql, orderBySql, fromSql)

    End Function

    ''' <summary>
    ''' Checks whether the row is unique in the table on the columns that GetMappedFieldNames
    ''' returns when given an empty array.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable,
        ByVal row As System.Data.DataRow) As Boolean
        Dim columns() As String = {}
        columns = GetMappedFieldNames(columns)
        Return Data.IsRecordUniqueInDataTable(datTable, row, columns)
    End Function

    ''' <summary>
    ''' Same as the overload below with no ORDER BY text.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sOrderBySql As String = String.Empty
        Return FetchList(filterArgs, sOrderBySql)
    End Function

    ''' <summary>
    ''' Returns the detailed list with supplier and variety ids and descriptions. A Nothing filter
    ''' is replaced by a default one, so the deleted-date parameter still applies.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        'Return an object containing records based on the where clause passed in 
        '    filterArgs - Class Instance containg filtering criteria

        If filterArgs Is Nothing Then filterArgs = New SupplierSpecificVariety.FilterArguments

        ' return datatable for use in combos

        Dim fieldListSql, fromSql, whereSql As String     'Must have two fields ID and String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                ' Both joins are INNER, so a link whose supplier or variety row is missing is left
                ' out, unlike the combo query above.
                fieldListSql = "SELECT " & SupplierSpecificVariety.TABLE_NAME & ".SupplierSpecificVarietyId" _
                    & " AS [ID], [dbo].[Supplier].SupplierId, [dbo].[Supplier].SupplierDescription AS [Supplier]" _
                    & ", [dbo].[Variety].VarietyId, [dbo].[Variety].VarietyDescription AS [Variety]" _
                    & ", " & SupplierSpecificVariety.TABLE_NAME & ".DeletedDate" _
                    & " AS [" & "Deleted Date" & "]" & ", " & SupplierSpecificVariety.TABLE_NAME & ".ConcurTimeStamp" _
                    & " AS [" & "Concur Time Stamp" & "]" & " FROM " & SupplierSpecificVariety.TABLE_NAME & " " _
                    & " INNER JOIN dbo.[Supplier] ON [dbo].[SupplierSpecificVariety].[SupplierId] = dbo.[Supplier].[SupplierId] INNER JOIN dbo.[Variety] ON [dbo].[SupplierSpecificVariety].[VarietyId] = dbo.[Variety].[VarietyId]"

                fromSql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' use arraylist of property filterName & FilterValue stored in SupplierSpecificVariety instance property FilterItems to create a where string to limit records with
        ' setup paremeters for database call based on property filterName & FilterType stored in SupplierSpecificVariety instance property FilterItems

        whereSql = Data.CreateWhereFromArrayList(filterArgs)
        ' orderBySql comes from the caller unchanged. An empty string leaves the order to the
        ' database.
        Return FetchList(filterArgs, fieldListSql, whereSql, orderBySql, fromSql)
    End Function


    ''' <summary>
    ''' Named datasets exist only through the provider. On any other client type every fetchName
    ''' throws SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.SmartPhone

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' On the SQL path, every method name is rejected with False and a message in errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        'Handled different ClientTypes
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.SmartPhone

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

                'Do not delete next line
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False

        End Select

    End Function

    ''' <summary>
    ''' The DataSet overload behaves the same way, with the message in errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Desktop, ISystemArguments.ClientTypeIndex.SmartPhone

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

                'Do not delete next line
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False

        End Select
    End Function

    ''' <summary>
    ''' Returns every link as a List instead of an IQueryable. It passes Nothing as the filter, so
    ''' no FilterArguments defaults are built here.
    ''' </summary>
    Public Function ListAsSupplierSpecificVarietys() As List(Of SupplierSpecificVariety)

        Return ListAsSupplierSpecificVarietys(Nothing)

    End Function

    ''' <summary>
    ''' Same row-to-object loop as SupplierSpecificVarietys, but the result is kept as the List.
    ''' </summary>
    Private Function ListAsSupplierSpecificVarietys(ByVal filterArgs As IFilterArguments) As List(Of SupplierSpecificVariety)
        ' returns generic list of method Objects for all records.
        Dim myReturn As New List(Of SupplierSpecificVariety)
        Dim myObject As SupplierSpecificVariety

        Dim sql As String = SupplierSpecificVariety.FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty

        Dim dt As DataTable
        Using dbCommand As DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sql, whereSql)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each dr As DataRow In dt.Rows
            myObject = New SupplierSpecificVariety(Me.mSysArgs, Me.mDbTransaction)
            myObject.OpenRecordByDataRow(dr)
            myReturn.Add(myObject)
        Next
        Return myReturn

    End Function


    ''' <summary>
    ''' The by-supplier helpers set the same two filters and differ only in the shape returned:
    ''' objects, DataTable, List or combo table.
    ''' </summary>
    Public Function SupplierSpecificVarietysBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of SupplierSpecificVariety)
        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        ' ">=" keeps rows whose DeletedDate is on or after the given date. For example, passing
        ' today's date returns links with DeletedDate today or later.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId() = value
        Return Me.SupplierSpecificVarietys(filterArgs)
    End Function
    Public Function ListAsDataTableBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId() = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsSupplierSpecificVarietysBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of SupplierSpecificVariety)
        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId() = value

        Return Me.ListAsSupplierSpecificVarietys(filterArgs)
    End Function
    Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId() = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' The by-variety helpers mirror the supplier group, with VarietyId as the key.
    ''' </summary>
    Public Function SupplierSpecificVarietysByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of SupplierSpecificVariety)
        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId() = value
        Return Me.SupplierSpecificVarietys(filterArgs)
    End Function
    Public Function ListAsDataTableByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Data.DataTable
        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId() = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsSupplierSpecificVarietysByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of SupplierSpecificVariety)
        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId() = value

        Return Me.ListAsSupplierSpecificVarietys(filterArgs)
    End Function
    Public Function FetchListForComboControlByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId() = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' These helpers filter on DeletedDate alone, again with "&gt;=".
    ''' </summary>
    Public Function SupplierSpecificVarietysByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of SupplierSpecificVariety)
        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.SupplierSpecificVarietys(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsSupplierSpecificVarietysByDeletedDate(ByVal value As Date) As List(Of SupplierSpecificVariety)
        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsSupplierSpecificVarietys(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The counts use the same filters as the list helpers, so a count matches the length of the
    ''' matching list for the same arguments.
    ''' </summary>
    Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId() = value

        Return Me.RecordCount(filterArgs)
    End Function
    Public Function RecordCountByVarietyId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId() = value

        Return Me.RecordCount(filterArgs)
    End Function
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New SupplierSpecificVariety.FilterArguments
        filterArgs.DeletedDate(">=") = value

        Return Me.RecordCount(filterArgs)
    End Function


#End Region

#Region " FieldNames And Display Data "
    'We use static properties for these fields so that we can access them with out having to create an instance of the class

    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every new filter starts with the default deleted-date parameter for this table. Callers
        ''' that set DeletedDate or call ClearFilterParameters work on top of that.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.DeletedDate)
        End Sub
        ''' <summary>
        ''' Filters on the primary key. The getter returns 0 when no id filter is set.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.SupplierSpecificVarietyId, 0)
            End Get
            Set(ByVal Value As Integer)
                ' FieldNames.Id is the same string as SupplierSpecificVarietyId, so the setter and
                ' getter address one parameter.
                SetFilter(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.Id, System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Uses DISPLAY_FIELDNAME, which equals the SupplierId column name. The getter returns 0
        ''' when the filter is unset.
        ''' </summary>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.DISPLAY_FIELDNAME, System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.VarietyId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.VarietyId, System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The operator chooses the comparison. The list helpers pass "&gt;=". The getter returns
        ''' Date.MinValue when the filter is unset.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.DeletedDate, System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Limits DeletedDate to a from/to range through the base SetDateRange.
        ''' CreatedDateTimeRangeSet does the same for the creation date.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal Value As Date)
                SetFilter(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.CreatedDateTime, System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Used by IsTimeStampCurrent to match a row's version exactly. The getter returns Nothing
        ''' when the filter is unset.
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(SupplierSpecificVariety.TABLE_NAME, SupplierSpecificVariety.FieldNames.ConcurTimeStamp, System.Data.DbType.Binary, Value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Shared constants so column names can be used without an instance, in SQL text, filters,
    ''' schema setup and field lists.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Alias for the primary key column, used by the Id filter setter.
        ''' </summary>
        Public Const Id As String = SupplierSpecificVariety.FieldNames.SupplierSpecificVarietyId

        Public Const SupplierSpecificVarietyId As String = "SupplierSpecificVarietyId"

        ''' <summary>
        ''' Tied to DISPLAY_FIELDNAME, so changing that constant renames this column everywhere it
        ''' is used.
        ''' </summary>
        Public Const SupplierId As String = SupplierSpecificVariety.DISPLAY_FIELDNAME
        Public Const VarietyId As String = "VarietyId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Column order matches ToArray, and the row-to-object loaders and GetOpenRecordSelect all
        ''' read these six columns.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SupplierSpecificVarietyId, SupplierId, VarietyId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SupplierSpecificVariety]"

        ''' <summary>
        ''' Builds a new array on each call, so callers can change it without affecting others.
        ''' InitDataRow and GetFieldNames rely on this order.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim sReturn() As String = {"SupplierSpecificVarietyId", SupplierSpecificVariety.FieldNames.SupplierId _
                        , SupplierSpecificVariety.FieldNames.VarietyId, SupplierSpecificVariety.FieldNames.DeletedDate _
                        , SupplierSpecificVariety.FieldNames.CreatedDateTime, SupplierSpecificVariety.FieldNames.ConcurTimeStamp}
            Return sReturn
        End Function
    End Class

#End Region

#Region " SET LITTERALS HERE "
    ''' <summary>
    ''' The supplier id column doubles as the display member, the UniqueDescription source and the
    ''' SupplierId field name.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "SupplierId"
    ''' <summary>
    ''' Used in the readable class name and in delete error messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Supplier Specific Variety"
    ''' <summary>
    ''' Schema-qualified and bracketed so it can go straight into SQL text and filter parameters.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[SupplierSpecificVariety]" '  TableName

#End Region
#Region "Import Functionality"

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when the timestamp check fails.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


    ''' <summary>
    ''' Used only by ListAsDataTable. The supplier column comes back under the name [Supplier] and
    ''' is sorted by id through LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT SupplierSpecificVarietyId, VarietyId, SupplierId As [Supplier] FROM [dbo].[SupplierSpecificVariety]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY SupplierId"

    ' Variables used to hold variable values of unique fields found in a list which are set using the SetUniqueValues function. 
    Private _VarietyIdObject As Object


    ''' <summary>
    ''' Private implementation of the importer's ID. It holds the Variety id found by
    ''' ValidateRecordForImport, not this record's own id.
    ''' </summary>
    Private Property FileImportID As Object Implements IFileImportObjectValidator.ID
        Get
            Return Me._VarietyIdObject
        End Get

        Set(ByVal Value As Object)
            Me._VarietyIdObject = Value
        End Set

    End Property


    ''' <summary>
    ''' Checks an import code, then looks up a Variety with that code. On success it stores the
    ''' variety's id in FileImportID and returns the result of the code check.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, ByVal parentCode As String, ByVal requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport

        'FileImportGenericObjectValidator validate Object Code

        Try
            Dim methodResult As IMethodResult

            ' A FailedValidation result from the generic check gets its message replaced with
            ' "Variety is required" and returns before any lookup.
            methodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            If methodResult.Result = IMethodResult.MethodResultStatus.FailedValidation Then
                methodResult.ErrorMessage = "Variety is required"
                Return methodResult
            End If


            ' using code open the variety Object
            Dim varietyObject As New Variety(Me.mSysArgs, Me.mDbTransaction)

            'open   by Code          
            Dim openResult As IMethodResult = varietyObject.OpenRecordByVarietyCode(code)
            ' A failed lookup is thrown so that the Catch below reports it together with the code
            ' that was tried.
            If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New Exception(openResult.ErrorMessage)
            Else
                openResult = Nothing
            End If

            ' Only reached after a successful open, so FileImportID is never set from a blank
            ' Variety.
            Me.FileImportID = varietyObject.ID
            Return methodResult

        Catch ex As Exception
            ' Every failure after the code check is returned as Unknown, with the code in the
            ' message.
            Return New MethodResult(IMethodResult.MethodResultStatus.Unknown, String.Format("Error opening variety {0}. {1}", code, ex.Message))
        End Try

    End Function

    ''' <summary>
    ''' Makes a supplier's links match the given variety ids by set difference. For example, current
    ''' {1, 2, 3} and wanted {2, 4} removes 1 and 3 and adds 4, leaving 2 untouched.
    ''' </summary>
    Public Function UpdateSpecificVarieties(ByVal supplierId As Integer, ByVal supplierVarietyIds As List(Of Object)) As Boolean

        ' The current set comes from links whose DeletedDate is on or after Now. NzInt reads each
        ' VarietyId from the list rows.
        Dim varieties = ListAsDataTableBySupplierId(supplierId, Now).AsEnumerable().Select(Function(row) row.NzInt("VarietyId")).ToList()

        ' Except also drops duplicates, so an id that appears twice in the table is handled once.
        ' Every item in supplierVarietyIds must convert to Integer or CType throws.
        For Each removedVarietyId In varieties.Except(supplierVarietyIds.ConvertAll(Function(item) CType(item, Integer)))
            'remove
            Dim o As New SupplierSpecificVariety(Me.mSysArgs)
            Dim filterArgs As New SupplierSpecificVariety.FilterArguments
            With filterArgs
                .SupplierId() = supplierId
                .VarietyId() = removedVarietyId
            End With

            ' Each removal uses a new instance without this object's transaction, and the loop
            ' goes on whatever DeleteRecord returns.
            If o.OpenRecordByFilterArguments(filterArgs).Result = IMethodResult.MethodResultStatus.Successful Then
                o.EnforceDelete = True
                o.DeleteRecord(o.ID, False, False)
            End If
            o = Nothing
        Next

        ' Additions run after all removals. The first save that is not Successful returns False,
        ' and removals and earlier additions stay in place.
        For Each addedVarietyId In supplierVarietyIds.ConvertAll(Function(item) CType(item, Integer)).Except(varieties)

            'insert
            Dim o As New SupplierSpecificVariety(Me.mSysArgs)
            o.AddNew()
            o.VarietyId = addedVarietyId
            o.SupplierId = supplierId
            ' New links save through the parameterless SaveRecord on a fresh instance built from
            ' mSysArgs only.
            If o.SaveRecord().Result <> IMethodResult.MethodResultStatus.Successful Then
                Return False
            End If

        Next
        ' True means every attempted insert succeeded, and it holds even when nothing needed to
        ' change.
        Return True

    End Function
#End Region

End Class
