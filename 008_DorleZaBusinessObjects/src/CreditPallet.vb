' Represents one row of [dbo].[CreditPallet], the link between a credit note and a pallet, held in
' the single DataRow mDataRow that the column properties read and write. AddNew, OpenRecord or the
' RecordData setter fill that row. SaveRecord validates it and checks its concurrency timestamp
' against the database. It then runs an INSERT or UPDATE built by SaveRecordDbCommandCreate and
' reads the new identity and timestamp back into the row. The nested FilterArguments type carries
' the column filters used by the exists, open, list, count and delete methods, and each new
' FilterArguments starts with a default DeletedDate parameter. For the AzureWebService and
' WindowsLocal client types, SaveRecord, SaveCheckedListData, DeleteRecord, DeleteRecordOK,
' ListAsDataTable, FetchDataSet and PerformGenericOperation hand the work to
' mSysArgs.DalvaVanProvider instead of running SQL against mDb.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.Text
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' State lives in mDataRow plus the flags mbIsNew, OldId and RecordIsDeleted. OldId keeps the key
''' the row was opened or last saved with, and the UPDATE and the timestamp check target that key
''' rather than the current ID.
''' </summary>
<DataContract()> _
Public Class CreditPallet
  Inherits Torvovia.Core.BaseBusinessClass
Implements DorleZa.Interfaces.IBulkTransactionClass
    
    ''' <summary>
    ''' Returns the nested FilterArguments, so a filter created through this override already
    ''' carries this table's name and the default DeletedDate parameter added by its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Translates a member name used in a filter expression into its database column: ID becomes
    ''' CreditPalletId and the other supported names map to columns of the same name. Any other
    ''' member, such as the CreditNote or Pallet properties, throws NotSupportedException, so a new
    ''' column must be added here as well as to FieldNames before it can be filtered this way.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Select Case m.Name
            Case "ID"
                Return "CreditPalletId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "PalletId"
                Return "PalletId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "IsPartialReturn"
                Return "IsPartialReturn"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select


    End Function

    ''' <summary>
    ''' CreditNoteId doubles as the display, find and lookup column, so lists and combos show the
    ''' credit note id rather than the link's own key.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CreditNoteId"

    Public SkipDbUniquesness As Boolean

#Region "Properites overridden from base class"
    Public Property LookupField() As String Implements DorleZa.Interfaces.IBulkTransactionClass.LookupField
        Get
            Throw New NotImplementedException
        End Get
        Set(ByVal value As String)
            Throw New NotImplementedException
        End Set
    End Property

    Public Overrides Property OldId As Object
        Get

            Return MyBase.OldId
        End Get
        Set(value As Object)
            MyBase.OldId = value
        End Set
    End Property


    ''' <summary>
    ''' Reports False to the bulk transaction interface; the record-level Broadcast calls in
    ''' SaveRecord and DeleteRecord are separate and still depend on their broadCastEvents argument.
    ''' </summary>
    Public ReadOnly Property BroadcastClass As Boolean Implements DorleZa.Interfaces.IBulkTransactionClass.BroadcastClass
        Get
            Return False
        End Get
    End Property

    Public Overrides Property ClassNameAsWords As String
        Get
            Return MyBase.ClassNameAsWords
        End Get
        Set(value As String)
            MyBase.ClassNameAsWords = value
        End Set
    End Property

    ''' <summary>
    ''' Declared Shadows rather than Overrides, so a call made through a base-class reference
    ''' reaches the base method directly; this version only forwards to it.
    ''' </summary>
    Public Shadows Function GetPropertyValue(ByVal propertyName As String, ByVal defaultValue As Object) As Object
        Return MyBase.GetPropertyValue(propertyName, defaultValue)
    End Function

    ''' <summary>
    ''' Returns PalletId and CreditNoteId, each with the DbType given here, as the columns the bulk
    ''' transaction interface uses to look a row up; a new dictionary is built on every call, so
    ''' callers may change it freely.
    ''' </summary>
    Public Function LookupFields() As Dictionary(Of String, DbType) Implements DorleZa.Interfaces.IBulkTransactionClass.LookupFields
        Return New Dictionary(Of String, DbType) From {{"PalletId", DbType.String}, {DISPLAY_FIELDNAME, DbType.Int32}}
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription, which is the CreditNoteId as text: a link whose CreditNoteId is
    ''' 42 prints as "42", and an unset link prints the column default "-1".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(CreditNoteId.ToString)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember name CreditNoteId while ValueMember and PrimaryKeyFieldName
    ''' name CreditPalletId, so bound lists show the credit note but return the link's own key as
    ''' the selected value.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "CreditPalletId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "CreditPalletId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' TABLE_NAME includes the schema and brackets, and the same string is passed as the table in
    ''' every FilterArguments call, so filters and this property stay in step.
    ''' </summary>
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Const ClassNameToText As String = "Credit Pallet"

#End Region

#Region "FieldNames Nested Class"

    ''' <summary>
    ''' Column-name constants for the table; Id and CreditPalletId name the same key column, so
    ''' either spelling can be used by callers.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "CreditPalletId"
        Public Const CreditPalletId As String = "CreditPalletId"
        Public Const CreditNoteId As String = "CreditNoteId"
        Public Const PalletId As String = "PalletId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const IsPartialReturn As String = "IsPartialReturn"

        ''' <summary>
        ''' Lists the seven columns in the same order as ToArray and as the columns added in
        ''' mDataTableInit; keep the three in step when a column is added.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CreditPalletId, CreditNoteId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPartialReturn FROM [dbo].[CreditPallet]"
        ''' <summary>
        ''' Omits the Id alias, so each column appears once. GetFieldNames, InitDataRow and the
        ''' column check in BulkUpdate all use this array, so a column missing here cannot be named
        ''' in BulkUpdate.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {CreditPalletId, CreditNoteId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPartialReturn}
        End Function
    End Class

#End Region ' FieldNames Nested Class

#Region "FilterArguments Nested Class"

    ''' <summary>
    ''' Typed filter builder for this table: each property setter records a column, DbType, value
    ''' and comparison operator through SetFilter, and each getter reads the stored value back
    ''' through GetFilterValue.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Filter Properties"

        ''' <summary>
        ''' The optional arithOperator picks the comparison, so args.Id("&gt;") = 10 filters on
        ''' CreditPalletId greater than 10 while args.Id = 10 uses the default "="; the getter
        ''' ignores the operator and passes 0 as the default value.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CreditPalletId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "CreditPalletId", DbType.Int32, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters on the CreditNoteId column through DISPLAY_FIELDNAME; SaveCheckedListData and
        ''' the ByCreditNoteId helpers set this to pick the links of one credit note.
        ''' </summary>
        Public Property CreditNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The getter's default is Nothing, which for a DateTime is DateTime.MinValue rather than a
        ''' null, so an unset filter reads the same as a MinValue filter.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on DeletedDate in one call through SetDateRange instead of two
        ''' separate operator filters.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Used by IsTimeStampCurrent together with the Id filter; the whole timestamp array is
        ''' sent as a DbType.Binary value.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property IsPartialReturn(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsPartialReturn", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "IsPartialReturn", DbType.Boolean, Value, arithOperator)
            End Set
        End Property

#End Region

        ' public property for each table field
        ' public property for each foreign table as a collection of 'FilterArguments'
        Public Sub New()
            ' Each new FilterArguments starts with the default DeletedDate parameter, so a query
            ' built from a fresh instance, including the one in DeleteAllRecords, carries it;
            ' several methods here call ClearFilterParameters before setting their own filters.
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

#End Region ' FilterArguments Nested Class

#Region "Data Definition"

    ''' <summary>
    ''' The four constructors only forward their system arguments and transaction to the matching
    ''' base constructor; the class-specific defaults are set in NewCommon.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first and then sets the display name and UsesDeletedDate, so these
    ''' values replace whatever the base assigned instead of being overwritten by it.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True

    End Sub

#End Region

#Region "Open Record"
    ''' <summary>
    ''' Returns the same column list as FieldNames.OpenRecordSelect; the text is repeated in
    ''' CreditPallets and ListAsCreditPallets, so a schema change must touch all four copies.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  CreditPalletId, CreditNoteId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPartialReturn FROM [dbo].[CreditPallet]"
    End Function
#End Region ' Open Record

#Region "Table and Column Constants"
    Public Const TABLE_NAME As String = "[dbo].[CreditPallet]"
#End Region

#Region "mDataRow <--> RecordData"
    ''' <summary>
    ''' The getter converts the current row into a dictionary; the setter creates a row with NewData
    ''' when none exists yet, copies the dictionary into it and then derives the state flags from
    ''' the copied values.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            RecordDataToDataRow(value, mDataRow)
            ' OldId must equal the loaded key so that a later UPDATE and IsTimeStampCurrent target
            ' this row.
            Me.OldId = Me.ID
            ' is this record new - used when saving record
            Me.mbIsNew = CInt(mDataRow("CreditPalletId")) = 0
            ' A DeletedDate other than EmptyDateValue marks the record deleted, the same rule the
            ' DeletedDate setter applies; a key of 0 just above marks it new, so the next
            ' SaveRecord inserts.
            Me.RecordIsDeleted = Not Me.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property
#End Region

#Region "mDataTable Initialisation"
    ''' <summary>
    ''' Builds the column schema and defaults for mDataRow; the defaults are what a new row of this
    ''' table holds until a property or AddNew sets the value.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        ' initialise the mDataSet
        Me.mDataTable = New DataTable() '  TABLE_NAME        

        ' primary key
        Me.mDataTable.Columns.Add(New DataColumn("CreditPalletId", GetType(Int32)) With {.DefaultValue = 0})

        ' data fields

        Me.mDataTable.Columns.Add(New DataColumn(DISPLAY_FIELDNAME, GetType(Int32)) With {.DefaultValue = -1})
        ' -1 is the unset value for both foreign keys: ValidateRecord rejects it, and the
        ' CreditNote and Pallet properties respond to it with AddNew instead of opening a record.
        Me.mDataTable.Columns.Add(New DataColumn("PalletId", GetType(Int32)) With {.DefaultValue = -1})
        ' DeletedDate starts at EmptyDateValue, the value RecordData and the DeletedDate setter
        ' treat as not deleted.
        Me.mDataTable.Columns.Add(New DataColumn("DeletedDate", GetType(DateTime)) With {.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue})
        Me.mDataTable.Columns.Add(New DataColumn("CreatedDateTime", GetType(DateTime)))
        Me.mDataTable.Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
        Me.mDataTable.Columns.Add(New DataColumn("IsPartialReturn", GetType(Boolean)) With {.DefaultValue = False})

    End Sub
#End Region

#Region "Object Property Access"

#Region "Credit Pack Count"
    ''' <summary>
    ''' Counts how many rows the vw_CreditNotePackPalletSummary view returns for one pallet on one
    ''' credit note; the result depends only on the two arguments, not on this instance's own row.
    ''' </summary>
    Public Function CreditPalletPackCount(ByVal palletId As Integer, ByVal creditNoteId As Integer) As Integer
        Dim args As New DorleZa.BusinessObjects.vw_CreditNotePackPalletSummary.FilterArguments

        args.PalletId = palletId
        args.CreditNoteId = creditNoteId

        ' The view object is created with Nothing as its transaction, so the count does not run
        ' inside mDbTransaction.
        Return New DorleZa.BusinessObjects.vw_CreditNotePackPalletSummary(mSysArgs, Nothing).ListAsDataTable(args).Rows.Count
    End Function
#End Region

#Region "CreditPalletId"
    ''' <summary>
    ''' A DBNull key is reported as 0, the value OpenRecord, DeleteRecord and the RecordData setter
    ''' treat as no key; the setter stores DBNull for both Nothing and DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("CreditPalletId")) Then
                Return 0
            Else
                Return mDataRow("CreditPalletId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("CreditPalletId") = DBNull.Value
            Else
                mDataRow("CreditPalletId") = value
            End If
        End Set
    End Property
#End Region

#Region "Credit Note"
    ''' <summary>
    ''' Cached CreditNote object reused across reads of CreditNote, so repeated reads with the same
    ''' CreditNoteId do not reopen the record.
    ''' </summary>
    Private _CreditNote As CreditNote

    ''' <summary>
    ''' The getter returns the stored column value converted to Integer; because of the -1 column
    ''' default, an unsaved link reads -1 here until a credit note is chosen.
    ''' </summary>
    <DisplayName("Credit Note")> _
    <RadPropertyKey(TABLE_NAME, "CreditNoteId")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Credit Note is required")> _
  <UIHint("DDLCreditNotes")> <RadListFilterAttribute(True, 0)> _
  Property CreditNoteId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens the related credit note on demand: the first read creates an object in this instance's
    ''' transaction and clears it with AddNew, and each later read reopens only when the cached ID
    ''' differs from CreditNoteId.
    ''' </summary>
    ReadOnly Property CreditNote() As CreditNote
        Get
            If _CreditNote Is Nothing Then
                _CreditNote = New CreditNote(Me.mSysArgs, Me.mDbTransaction)
                _CreditNote.AddNew()
            End If
            With _CreditNote
                ' For example, with a cached credit note whose ID is 5: CreditNoteId 9 runs
                ' OpenRecord(9), CreditNoteId -1 clears the cached object with AddNew, and
                ' CreditNoteId 5 reopens nothing.
                If CInt(.ID) <> Me.CreditNoteId Then
                    If Me.CreditNoteId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.CreditNoteId)
                        If Not result.Result = IMethodResult.MethodResultStatus.SUCCESS Then
                            _CreditNote = Nothing
                            ' The With block still holds the object that failed to open, so
                            ' ClassNameAsWords is read from it even though the field was just
                            ' cleared; clearing the field makes the next read start from a new
                            ' object.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _CreditNote
        End Get
    End Property

#End Region

#Region "Pallet"
    Private _Pallet As Pallet

    <DisplayName("Pallet")> _
    <RadPropertyKey(TABLE_NAME, "PalletId")> _
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Pallet is required")> _
    <UIHint("DDLPallets")> <RadListFilterAttribute(True, 0)> _
    Property PalletId() As Integer
        Get
            Return mDataRow("PalletId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("PalletId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same on-demand pattern as CreditNote, driven by PalletId and cached in _Pallet; a failed
    ''' open clears the cache and throws ApplicationException.
    ''' </summary>
    ReadOnly Property Pallet() As Pallet
        Get
            If _Pallet Is Nothing Then
                _Pallet = New Pallet(Me.mSysArgs, Me.mDbTransaction)
                _Pallet.AddNew()
            End If
            With _Pallet
                If CInt(.ID) <> Me.PalletId Then
                    If Me.PalletId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.PalletId)
                        If Not result.Result = IMethodResult.MethodResultStatus.SUCCESS Then
                            _Pallet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _Pallet
        End Get
    End Property

#End Region

#Region "Deleted Date"
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
        <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As DateTime)
            ' Nothing for a DateTime is DateTime.MinValue, so passing Nothing or MinValue stores
            ' EmptyDateValue instead; RecordIsDeleted is updated on every assignment, so setting
            ' EmptyDateValue un-deletes the object in memory.
            If Value = Nothing Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = Not Value = Torvovia.Interfaces.Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property
#End Region

#Region "Created Date Time"
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
        <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' CreatedDateTime has no column default, so a row without it holds DBNull and this
            ' getter returns Nothing, which for a DateTime is DateTime.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property
#End Region

#Region "Concur Time Stamp"
    ''' <summary>
    ''' Exposes the row's binary timestamp, with DBNull read as Nothing; SaveRecord writes the value
    ''' the database returns back into this column after each save.
    ''' </summary>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
#End Region

#Region "Is Partial Return"
    <DisplayName("Is Partial Return")> _
    <RadPropertyKey(TABLE_NAME, "IsPartialReturn")> _
    <UIHint("CheckBox")> _
    Property IsPartialReturn() As Boolean
        Get
            Return mDataRow("IsPartialReturn")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("IsPartialReturn") = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Replaces mDataRow with a new row and marks it new, so the next SaveRecord inserts; any
    ''' record the instance held before is dropped from memory without being saved.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        ' OldId 0 means there is no existing database row behind this object.
        Me.OldId = 0
        Me.RecordIsDeleted = False
        ' CreatedDateTime is taken from the local clock with DateTime.Now, not from the server
        ' date that DeleteRecord compares against.
        mDataRow = Me.CreateDataRow()
        ' initialise default values
        ' data fields
        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field of the current row but resets the key to 0 and marks it new, so the next
    ''' SaveRecord inserts a copy under a new identity instead of updating the source row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow("CreditPalletId") = 0
        ' Primary key - will be generated when saved to database
    End Sub

#End Region

#Region "Open Record Functions"

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull id is rejected before any filtering; any other value is assigned to the Integer Id
    ''' filter, so it must convert to Integer or the assignment throws.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then Return False ' not a valid id
        Dim args As New CreditPallet.FilterArguments
        With args
            .ClearFilterParameters()
            .Id() = value
        End With

        Return RecordExists(args)
    End Function

    ''' <summary>
    ''' Builds a template row from a new CreditPallet's table, so the column defaults from
    ''' mDataTableInit are what the base overload works from, together with FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef DataRow As System.Data.DataRow)
        Dim drNew As System.Data.DataRow = New DorleZa.BusinessObjects.CreditPallet(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow
        InitDataRow(DataRow, drNew, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Looks the record up by code through the base generic method with Integer as the key type.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' CInt(Nothing) is 0 in Visual Basic, so both 0 and Nothing return a FAILURE result without a
    ''' query; any other id becomes an Id filter and goes through OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then ' 0 is not a valid id
            Dim result As New MethodResult(IMethodResult.MethodResultStatus.FAILURE, "Unable to open record where Id has not been specified.")
            Return result
        End If
        Dim args As New CreditPallet.FilterArguments
        With args
            .ClearFilterParameters()
            .Id() = value
        End With

        Return OpenRecordByFilterArguments(args)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#Region "Bulk Import"
    ''' <summary>
    ''' Clones only the schema of a new row's table, so the returned table has no rows;
    ''' ConcurTimeStamp and CreatedDateTime are removed, leaving CreditPalletId, CreditNoteId,
    ''' PalletId, DeletedDate and IsPartialReturn for the caller to fill.
    ''' </summary>
    Public Function GetDataTableForBulkInsert() As DataTable Implements DorleZa.Interfaces.IBulkTransactionClass.GetDataTableForBulkInsert

        Dim dt As DataTable
        dt = Me.CreateDataRow.Table.Clone

        dt.Columns.Remove(FieldNames.ConcurTimeStamp)

        dt.Columns.Remove(FieldNames.CreatedDateTime)

        Return dt
    End Function


    ''' <summary>
    ''' Updates every row matching args in one statement; each dictionary entry becomes a column
    ''' assignment bound to a parameter, and any exception, including one for an unknown column, is
    ''' returned as a failed MethodResult instead of being thrown.
    ''' </summary>
    Public Function BulkUpdate(ByVal updateParameters As Dictionary(Of String, Object), ByVal args As IFilterArguments) As IMethodResult Implements DorleZa.Interfaces.IBulkTransactionClass.BulkUpdate

        Try

            ' Build the update part of the query from updateParameters
            Dim columnNames As String() = FieldNames.ToArray
            Dim setClauses As New List(Of String)
            Dim setValues As New List(Of Object)
            For Each x As KeyValuePair(Of String, Object) In updateParameters
                Dim key As String = x.Key
                ' The key is matched case-insensitively against FieldNames.ToArray, and the name
                ' from that array is what goes into the SQL, so only known column names appear in
                ' the SET text.
                Dim columnName As String = Array.Find(columnNames, Function(c) String.Equals(c, key, StringComparison.OrdinalIgnoreCase))
                If columnName Is Nothing Then
                    Throw New ArgumentException("Column '" & key & "' is not a field of " & TABLE_NAME & ".")
                End If
                ' Parameters are numbered by position: {"palletid": 7, "IsPartialReturn": True}
                ' gives "PalletId=@BulkUpdateValue0,IsPartialReturn=@BulkUpdateValue1" with values
                ' 7 and True.
                setClauses.Add(String.Format("{0}=@BulkUpdateValue{1}", columnName, setValues.Count))
                ' A Nothing value is stored as DBNull.Value, so the parameter sends a database
                ' NULL.
                setValues.Add(If(x.Value, DBNull.Value))
            Next
            Dim setSql As String = String.Join(",", setClauses)

            Const updateString As String = "UPDATE CreditPallet" & " " & " SET "
            Dim updateSql As String = updateString & setSql

            ' Create Where Clause
            Dim whereSQL As String = CreateWhereFromArrayList(args)

            ' Setup OrderBy Clause - No Orderby needed - "ORDER BY ..."
            Dim orderBySql As String = String.Empty


            Dim joinSql As String = String.Empty

            ' The value parameters are added after CreateCommand has built the command with the
            ' where text, and their names match the placeholders above by index.
            Using cmd As DbCommand = CreateCommand(mDb, Me.mDbTransaction, args, updateSql, whereSQL, orderBySql, joinSql)
                For i As Integer = 0 To setValues.Count - 1
                    Dim valuePara As DbParameter = cmd.CreateParameter()
                    valuePara.ParameterName = "@BulkUpdateValue" & i.ToString()
                    valuePara.Value = setValues(i)
                    cmd.Parameters.Add(valuePara)
                Next
                ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using

            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

        Catch ex As Exception
            Return New MethodResult(ex)
        End Try

    End Function
#End Region

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Provider client types delegate the whole save. Other client types validate and check the
    ''' timestamp, skip the save when nothing changed, and run the INSERT or UPDATE. They then copy
    ''' the new key and timestamp into the row, audit, accept changes and broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim returnMethodResult As IMethodResult = New MethodResult()

        ' The action is fixed before saving because mbIsNew is cleared after a successful insert.
        Dim eventAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eventAction = IObjectEvents.zalbeRexAction.CREATEDNEW
        Else
            eventAction = IObjectEvents.zalbeRexAction.UPDATED
        End If

        ' For these client types the record goes to DalvaVanProvider and no local validation,
        ' concurrency check or SQL runs here. All other client types run the SQL below against
        ' mDb.
        Select Case mSysArgs.ClientType
            ' Only the provider's boolean result and error message are used; on success the event
            ' is broadcast with the current ID, and no key or timestamp is read back on this path.
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.AzureWebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsLocal
                Dim ora As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, ora.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(eventAction, Me.ID)
                    End If
                    ora.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    ora.Result = IMethodResult.MethodResultStatus.FAILURE_DATAPROVIDER
                End If
                Return ora

            Case Else
                ' Code for Warning Messages
                Me.ReOpenRequired = False

                ' Field rules and the database timestamp check both add to the same list, and any
                ' entry stops the save before a command is built.
                Dim valResults As List(Of IValidateRecordResult) = Me.ValidateRecord()

                ' validate the record against what is currently assigned in the database 
                ValidateRecordUsingDatabase(valResults)

                ' Validations with field mapping.
                If valResults.Count > 0 Then
                    Return New MethodResult(valResults)
                End If

                ' An unchanged row returns SUCCESS without touching the database, auditing or
                ' broadcasting.
                If Not Me.HasChanges() Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
                End If
                Try

                    Using cmd As DbCommand = SaveRecordDbCommandCreate(Me.mDb, mbIsNew)
                    ' Zero affected rows means the UPDATE's WHERE on OldId and ConcurTimeStamp
                    ' matched nothing, for example after another save changed the timestamp;
                    ' ReOpenRequired tells the caller to reload before trying again.
                    If ExecuteNonQuery(mSysArgs, Me.mDbTransaction, cmd) = 0 Then
                        Me.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.FAILURE_NO_DATAFOUND)
                    End If
                    ' if autoincrement get just assigned id
                    If mbIsNew Then
                        ' For an insert, the ReturnId output holds the SCOPE_IDENTITY value
                        ' selected after the INSERT; for an update it is not read.
                        mDataRow("CreditPalletId") = CInt(Me.mDb.GetParameterValue(cmd, "ReturnId"))
                    End If
                    ' assign return concurrent timstamp value
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' The timestamp output is copied back, so the next UPDATE's WHERE and
                        ' IsTimeStampCurrent compare against the value now in the database.
                        mDataRow(FieldNames.ConcurTimeStamp) = Me.mDb.GetParameterValue(cmd, FieldNames.ConcurTimeStamp)
                    End If
                    ' audit event
                    SaveRecordAudit(eventAction)

                    ' save value
                    mDataRow.AcceptChanges()
                    ' broadcast about event
                    If broadCastEvents Then
                        ' OK so broadcast about what happend
                        Me.Broadcast(eventAction, Me.ID)
                    End If

                    ' old id and flag
                    Me.OldId = Me.ID
                    ' OldId takes the saved ID and mbIsNew is cleared only after the command
                    ' succeeds, so a failed save leaves the object still marked new or still
                    ' pointing at its earlier key.
                    mbIsNew = False

                    ' success
                    returnMethodResult.Result = IMethodResult.MethodResultStatus.SUCCESS
                    End Using
                Catch ex As Exception
                    ' Any exception while building or running the command is returned as a failed
                    ' result, and mDataRow.AcceptChanges has not run in that case.
                    returnMethodResult = New MethodResult("Error Saving Credit Pallet", ex)
                End Try
                Return returnMethodResult

        End Select


    End Function
#End Region

#Region "SaveCheckedListData"

    ''' <summary>
    ''' Keeps the links of one credit note in line with a checked list of pallets: parentId is taken
    ''' as the CreditNoteId, and each checked or unchecked value as a PalletId. Locally, links for
    ''' checked pallets are inserted when missing and links for unchecked pallets are removed. The
    ''' first failed result is returned, and work done before a failure is not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.AzureWebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsLocal
                Dim ora As New MethodResult
                ' These client types hand the whole checked and unchecked list to DalvaVanProvider
                ' in one call.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, ora.ErrorMessage) Then
                    ora.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    ora.Result = IMethodResult.MethodResultStatus.FAILURE_DATAPROVIDER
                End If
                Return ora

            Case Else

                ' Ignore any entries where ID = 0
                Dim intParentId As Integer = CType(parentId, Integer)

                Dim args As New CreditPallet.FilterArguments
                With args
                    Dim itm As Integer
                    ' Step 1: Insert new records
                    For Each itm In checkedValues
                        ' The loop variable is declared Integer, so each Object value is converted
                        ' on the way in, and a value that cannot convert throws instead of
                        ' producing a failed result.
                        Dim intItm As Integer = itm
                        ' Skip if this is already a valid record for this ID                    
                        .ClearFilterParameters()
                        .CreditNoteId = intParentId
                        .PalletId = intItm

                        ' For example, with parentId 12, checked {3, 4} and an existing link 12/3,
                        ' the 12/3 check finds a row and is skipped while 12/4 is inserted.
                        If Me.RecordExists(args) Then
                            ' This is a valid record so skip this record - do nothing - nothing to insert
                        Else
                            ' The insert reuses this instance: AddNew discards the row it held, so
                            ' after the call the object holds the last inserted link instead of
                            ' its original record.
                            Me.AddNew()
                            Me.CreditNoteId = intParentId
                            Me.PalletId = intItm
                            ' Save the record
                            Dim ret As IMethodResult = Me.SaveRecord(False)
                            If Not ret.Result = IMethodResult.MethodResultStatus.SUCCESS Then
                                Return ret
                            End If
                        End If
                    Next

                    '  Step 2: Remove (delete) new records
                    For Each itm In unCheckedValues
                        Dim intItm As Integer = itm

                        .ClearFilterParameters()
                        .CreditNoteId = intParentId
                        .PalletId = intItm

                        If Me.RecordExists(args) Then
                            ' Delete this record
                            Me.EnforceDelete = True ' Enforce deletion
                            ' EnforceDelete was set on this instance just above and stays True
                            ' after this method returns, which also affects later DeleteRecord and
                            ' GetDeleteFilterArguments calls on it.
                            Dim ret As IMethodResult = Me.DeleteRecordsByFilterArguments(args, False, True)
                            If Not ret.Result = IMethodResult.MethodResultStatus.SUCCESS Then
                                Return ret
                            End If
                        End If
                    Next

                End With

                ' Success is reported only after every checked and unchecked value has been
                ' processed.
                Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

        End Select


    End Function

#End Region

#Region "SaveRecord Support Functions"
    ' indicates that the object has changes which can be saved
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            ' if its the first time or if there have been no changes then don't save
            Return MyBase.HasChanges()
        End Get
    End Property


    ''' <summary>
    ''' The INSERT or UPDATE text is chosen from mbIsNew, while bIsInsert decides the timestamp
    ''' parameter's direction; SaveRecord passes mbIsNew for both, so the two agree there.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' CreditPalletId, CreatedDateTime and ConcurTimeStamp are left out of the column list; the key
    ''' and timestamp come back through the trailing SELECT.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sb As New System.Text.StringBuilder
        sb.Append("INSERT INTO [dbo].[CreditPallet](")
        Dim sbValues As New System.Text.StringBuilder
        sb.Append(DISPLAY_FIELDNAME)
        sbValues.Append(" @CreditNoteId")
        sb.Append(", PalletId")
        sbValues.Append(", @PalletId")
        sb.Append(", DeletedDate")
        sbValues.Append(", @DeletedDate")
        sb.Append(", IsPartialReturn")
        sbValues.Append(", @IsPartialReturn")
        sb.Append(") VALUES(")
        sb.Append(sbValues.ToString)
        ' SCOPE_IDENTITY returns the identity generated by the INSERT in this batch, so the same
        ' statement hands back the new key in @ReturnId and the row's timestamp in
        ' @ConcurTimeStamp.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditPallet] WHERE CreditPalletId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        ' For Concurrency we want to match on the concur time stamp
        ' UPDATE [dbo].[CreditPallet] SET ColumnA = @ValA, ColumnB = @ValB .... c = @valC Where CreditPalletId = @CreditPalletId AND ConcurTimeStamp = @ConcurTimeStamp;

        ' and we want to return and assign the new concur time stamp so include
        ' SELECT @ReturnId=CreditPalletId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditPallet] WHERE CreditPalletId=@CreditPalletId

        Dim sb As New System.Text.StringBuilder
        sb.Append("UPDATE [dbo].[CreditPallet] SET ")
        sb.Append(Me.SaveRecordUpdateSQLGet())
        ' The timestamp match is the concurrency check: if the stored timestamp differs from the
        ' one held, the UPDATE changes no rows and SaveRecord reports FAILURE_NO_DATAFOUND.
        sb.Append(" WHERE CreditPalletId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' The trailing SELECT returns @WhereId as ReturnId and reads the timestamp the database
        ' now holds into the InputOutput parameter.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditPallet] WHERE CreditPalletId=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)

        ' add where parameters
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return myDbCommand
    End Function
    ''' <summary>
    ''' Adds the four value parameters shared by INSERT and UPDATE, then the timestamp and ReturnId
    ''' parameters. The timestamp is declared by casting the command to SqlCommand, so this path
    ''' needs a SQL Server command, and any other command type throws InvalidCastException.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' add parameters
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, Me.CreditNoteId)
        myDb.AddInParameter(myDbCommand, "PalletId", DbType.Int32, Me.PalletId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "IsPartialReturn", DbType.Boolean, Me.IsPartialReturn)
        ' concur
        Dim concurPara As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' Input None, Output (no value), Result given value
            concurPara.Direction = ParameterDirection.Output
        Else
            ' For an update, the held timestamp is sent in for the WHERE match and then
            ' overwritten by the trailing SELECT with the new value.
            concurPara.Direction = ParameterDirection.InputOutput
            concurPara.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is output-only in both cases; SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
#End Region

#Region "ValidateRecord Support Functions"
    ''' <summary>
    ''' Validates the current record that it is ok to save the record
    ''' </summary>
    ''' <remarks>returns list of fieldnames of the fields which have validation errors</remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' A foreign key of 0 or -1 counts as unset: a new link with only PalletId 8 set returns
        ' one error, for CreditNoteId, and a link with neither set returns two.
        Dim errors As New List(Of IValidateRecordResult)
        If Me.CreditNoteId = 0 OrElse Me.CreditNoteId = -1 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Credit Note must be specified."))
        End If
        If Me.PalletId = 0 OrElse Me.PalletId = -1 Then
            errors.Add(New ValidateRecordResult("PalletId", "Pallet must be specified."))
        End If
        Return errors
    End Function
    ''' <summary>
    ''' Validates the fields of the record against the database to see if the save can go ahead
    ''' </summary>
    ''' <param name="errors">errors found on the save are added to the list</param>
    ''' <remarks>Add fields names of fields in error only if you do not add an anchor error messdage</remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' current record timestamp matches record with same ID in the database        
        If Not Me.IsTimeStampCurrent Then
            ' A stale timestamp is reported as a validation error on ConcurTimeStamp, so
            ' SaveRecord returns it together with the field rules instead of running the UPDATE.
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
#End Region

#Region "TimeStamp"
    ''' <summary>
    ''' Filters on OldId, not ID, together with the held timestamp, and passes that filter to the
    ''' base overload for the comparison against the stored row.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If
        Dim args As New CreditPallet.FilterArguments
        With args
            .ClearFilterParameters()
            .Id = Me.OldId
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(args)
    End Function
#End Region

#Region "Delete Record"

    ''' <summary>
    ''' Provider client types delegate the delete. Other client types open the record into this
    ''' instance and run DeleteRecordOK and DeleteChildren. They then execute the delete command
    ''' built from an Id filter, audit and optionally broadcast, returning the first failure.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' A zero id returns FAILURE before any provider or database call.
        If value.Equals(0) Then   ' 0 is not a valid id
            Return New MethodResult(IMethodResult.MethodResultStatus.FAILURE, "Unable to delete " & Me.ClassNameAsWords & " & record where CreditPalletId has not been specified.")

        End If

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.AzureWebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsLocal

                Dim ora As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, ora.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.DELETED, value)
                    End If
                    ora.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    ora.Result = IMethodResult.MethodResultStatus.FAILURE_DATAPROVIDER
                End If
                Return ora

            Case Else

                Dim returnMethodResult As IMethodResult

                Try
                    ' Opening loads the record into this instance, replacing its previous row. If
                    ' that succeeds, the loaded DeletedDate is earlier than the server date and
                    ' EnforceDelete is False, SUCCESS is returned with no delete, audit or
                    ' broadcast.
                    returnMethodResult = Me.OpenRecord(value)
                    ' if record is old only delete if enforcing deelte
                    If returnMethodResult.Result = IMethodResult.MethodResultStatus.SUCCESS AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        ' Old record - 'deleted' already  so just return
                        Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
                    End If


                    If Not returnMethodResult.Result = IMethodResult.MethodResultStatus.SUCCESS Then
                        Return returnMethodResult
                    End If

                    ' True is passed as ignoreWarnings here, whatever the caller passed to
                    ' DeleteRecord.
                    returnMethodResult = Me.DeleteRecordOK(value, True)
                    If Not returnMethodResult.Result = IMethodResult.MethodResultStatus.SUCCESS Then
                        Return returnMethodResult
                    End If

                    ' Delete any child records
                    returnMethodResult = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If Not returnMethodResult.Result = IMethodResult.MethodResultStatus.SUCCESS Then
                        Return returnMethodResult
                    End If

                    ' Delete Record
                    Dim args As New CreditPallet.FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id() = value
                    End With

                    ' create command and execute
                    Using cmd As DbCommand = Me.CreateDeleteDbCommand(args)
                        ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                    End Using

                    ' RecordIsDeleted is set only after the delete command has run without
                    ' throwing.
                    Me.RecordIsDeleted = True

                    Me.DeleteRecordAudit()
                    ' Broadcast
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.DELETED, value)
                    End If
                    Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

                Catch e As Exception
                    ' Foreign key conflicts are turned into the message built by
                    ' CreateForeignKeyConstraintErrorMessage; any other exception becomes a
                    ' generic failure naming the record type.
                    If TypeOf e Is SqlException AndAlso CType(e, SqlException).Number = 547 Then
                        ' "The Delete statement conflicted with the REFERENCE constraint ...."
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(e.Message), e)
                    End If
                    Return New MethodResult("Error Deleting 'Credit Pallet' Record: " & e.Message, e)
                End Try

        End Select

    End Function

    ' checks that there are no reasons why the selected record cannot be deleted
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Provider client types ask DalvaVanProvider, which fills the error and warning messages.
        ' For local client types, the only checks are the messages already on the new result, and
        ' no database rule is evaluated.
        Dim returnMethodResult As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.FAILURE)

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.AzureWebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsLocal
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, returnMethodResult.ErrorMessage, returnMethodResult.WarningMessage, ignoreWarnings) Then
                    returnMethodResult.Result = IMethodResult.MethodResultStatus.SUCCESS
                Else
                    returnMethodResult.Result = IMethodResult.MethodResultStatus.FAILURE
                End If
                Return returnMethodResult

            Case Else

                Dim className As String = Me.ClassNameAsWords


                If Len(returnMethodResult.ErrorMessage) > 0 Then
                    ' an error message is an unrecoverable error so return it straight back
                    Return returnMethodResult
                End If
                ' With ignoreWarnings, a new SUCCESS result is returned, so the warning message is
                ' not looked at on that path.
                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)
                End If
                If Len(returnMethodResult.WarningMessage) > 0 Then
                    ' user has to confirm the warning so return it straight back
                    Return returnMethodResult
                End If

                returnMethodResult.Result = IMethodResult.MethodResultStatus.SUCCESS

                Return returnMethodResult

        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        ' Passes a new CreditPallet built from the system arguments alone to the base helper,
        ' together with the ids and flags.
        Return DeleteRecordsByIds(New CreditPallet(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' The filter holds only the constructor's default DeletedDate parameter, with no id or foreign
    ''' key to narrow it; broadcasting and warnings are both turned off.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New CreditPallet.FilterArguments
        ' No specific filtering requred - deletes ALL records
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function


    ''' <summary>
    ''' Deletes any child records for given parent ID
    ''' </summary>
    ''' <remarks>Some child classes recalculate the parents totals.</remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' No child records are removed for this class, so this returns SUCCESS; DeleteRecord still
        ' calls it, so child removal has a single place to go.
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.SUCCESS)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Credit Pallet", ex)

        End Try
    End Function

    ' the function that sets up the delete statement so that custom delete statements set remains the same
    Private Function GetDeleteFilterArguments() As CreditPallet.FilterArguments
        ' With EnforceDelete set, ClearFilterParameters runs on the new filter, which so far holds
        ' only the constructor's default DeletedDate parameter; without it, that default is kept.
        ' Both delete-by helpers build their filter here, so they behave the same way.
        Dim args As New CreditPallet.FilterArguments
        If Me.EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function

    ''' <summary>
    ''' Deletes every link of one credit note through DeleteRecordsByFilterArguments, passing the
    ''' broadcast and warning flags through unchanged.
    ''' </summary>
    Public Overloads Function DeleteRecordsByCreditNoteId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As CreditPallet.FilterArguments = Me.GetDeleteFilterArguments()
        args.CreditNoteId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function
    ''' <summary>
    ''' Same as DeleteRecordsByCreditNoteId, but for every link of one pallet.
    ''' </summary>
    Public Overloads Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim args As CreditPallet.FilterArguments = Me.GetDeleteFilterArguments()
        args.PalletId = value
        Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region "De/reactivate Record"
    ''' <summary>
    ''' Restores a deleted record: opens it in a separate instance, sets DeletedDate back to
    ''' EmptyDateValue and saves, throwing ApplicationException with the result's message if either
    ''' step fails, then hands the earlier deletion moment to ReActivateChildRecords.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then
            Exit Sub
        End If
        ' A separate instance is used, so this object's own row and flags are not replaced by the
        ' reactivation.
        Dim creditPalletRecord As New CreditPallet(mSysArgs, mDbTransaction)
        Dim ret As IMethodResult = creditPalletRecord.OpenRecord(value)
        If Not ret.Result = IMethodResult.MethodResultStatus.SUCCESS Then
            Throw New ApplicationException(ret.ErrorMessage)
        End If
        ' Read before DeletedDate is cleared and moved one minute earlier: a deletion stamped
        ' 10:30 gives 10:29.
        Dim originalDeletedDate As DateTime = creditPalletRecord.DeletedDate.AddMinutes(-1)
        creditPalletRecord.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' save
        ret = creditPalletRecord.SaveRecord()
        If Not ret.Result = IMethodResult.MethodResultStatus.SUCCESS Then
            Throw New ApplicationException(ret.ErrorMessage)
        End If
        ' reactivate - allow delete of child records  NOT REALLY REQUIRED AS THIS IS DONE ANYWAY
        Me.ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

    End Sub
#End Region

#Region "List/Enumerate Records"

#Region "CreditPallets Enumerator"
    ''' <summary>
    ''' Returns all rows under a fresh filter as CreditPallet objects; the private overload loads
    ''' the rows and opens one new instance per row with OpenRecordByDataRow, each sharing this
    ''' instance's system arguments and transaction.
    ''' </summary>
    Public Function CreditPallets() As IQueryable(Of CreditPallet)
        Return CreditPallets(New CreditPallet.FilterArguments)
    End Function
    Private Function CreditPallets(ByVal filterArgs As IFilterArguments) As IQueryable(Of CreditPallet)
        Dim objList As New List(Of CreditPallet)

        Dim resultTable As DataTable
        Dim sql As String = "SELECT  CreditPalletId, CreditNoteId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPartialReturn FROM [dbo].[CreditPallet]"
        Dim others As String = String.Empty
        ' Unlike ListAsDataTable, the where-text argument here is empty, and only filterArgs is
        ' passed to CreateCommand.
        Using cmd As DbCommand = CreateCommand(mDb, Me.mDbTransaction, filterArgs, sql, others)
            resultTable = ExecuteDataTable(mSysArgs, Me.mDbTransaction, cmd)
        End Using

        Dim newRow As DataRow
        Dim newObject As CreditPallet
        For Each newRow In resultTable.Rows
            newObject = New CreditPallet(mSysArgs, mDbTransaction)
            newObject.OpenRecordByDataRow(newRow)
            objList.Add(newObject)
        Next
        ' AsQueryable over an array gives an in-memory query, so later LINQ operators run on the
        ' loaded objects, not in the database.
        Return objList.ToArray.AsQueryable
    End Function
#End Region

#Region "ListAsDataTable, FetchListForComboControl & ListFetchList"

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New CreditPallet.FilterArguments)
    End Function

    ''' <summary>
    ''' Provider client types return the provider's table. Other types run LIST_SQL with the where
    ''' text from filterArgs, returning CreditPalletId and CreditNoteId as [Credit Note], sorted by
    ''' credit note id.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.AzureWebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsLocal
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                ' Just return the data as requested - no post processing by the class

                Dim sql As String
                Dim top As String
                Dim groupby As String

                ' check optional attributes - mainly for backward compatibility - ideally should create new explicit filterargument
                Select Case filterArgs.OptionalStringArgument
                    ' Only an empty OptionalStringArgument is supported; any other value throws
                    ' SystemException before a command is built.
                    Case String.Empty
                        sql = LIST_SQL
                        ' This variable holds the ORDER BY text and is passed in the argument slot
                        ' after the where text.
                        top = LIST_SQL_ORDER_BY
                        groupby = ""

                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                Dim others As String = CreateWhereFromArrayList(filterArgs)

                Dim resultTable As DataTable
                Using cmd As DbCommand = CreateCommand(mDb, Me.mDbTransaction, filterArgs, sql, others, top, groupby)
                    resultTable = ExecuteDataTable(mSysArgs, Me.mDbTransaction, cmd)
                End Using

                Return resultTable

        End Select

    End Function

    Private Const LIST_SQL As String = "SELECT CreditPalletId, CreditNoteId As [Credit Note] FROM [dbo].[CreditPallet]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CreditNoteId"

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New CreditPallet.FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the combo list from each link's key as [ID] and the credit note's CreditRef as
    ''' [Credit Note], sorted by CreditRef. The LEFT OUTER JOIN keeps links whose CreditNoteId
    ''' matches no credit note, showing a null [Credit Note].
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim orderBySql As String

        Dim groupBySql As String

        ' Only return one row per Id - so add extra 'GroupBy Statement' - check for Id, IdBeingThatThe Table Name
        Dim joinSql As String

        Const MEMBER_JOINS As String = ""

        ' check optional attributes - mainly for backward compatibility - ideally should create new explicit filterargument
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                groupBySql = String.Empty

                Const FIELD_JOINS As String = ""
                Const ORDER_BY As String = " ORDER BY dbo.CreditNote.CreditRef ASC"
                joinSql = MEMBER_JOINS
                sql = "SELECT  [dbo].[CreditPallet].CreditPalletId As [ID], [dbo].[CreditNote].CreditRef AS [Credit Note] FROM [dbo].[CreditPallet]  LEFT OUTER JOIN [dbo].[CreditNote] ON [dbo].[CreditPallet].CreditNoteId = [dbo].[CreditNote].CreditNoteID"
                orderBySql = ORDER_BY

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, whereSql, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' The field list starts empty, and GetMappedFieldNames decides which columns
    ''' IsRecordUniqueInDataTable compares between row and the rows already in datTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim listFieldNames As String() = {}

        listFieldNames = Me.GetMappedFieldNames(listFieldNames)

        Return IsRecordUniqueInDataTable(datTable, row, listFieldNames)
    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY text to the two-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim others As String = String.Empty
        Return FetchList(filterArgs, others)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced by a fresh FilterArguments, so the default DeletedDate
        ' parameter still applies.
        If filterArgs Is Nothing Then
            filterArgs = New CreditPallet.FilterArguments
        End If
        Dim sql As String
        Dim others As String
        Const groupByqql As String = ""

        ' check optional attributes - mainly for backward compatibility - ideally should create new explicit filterargument
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                ' The INNER JOINs drop any link whose credit note or pallet row does not exist,
                ' unlike the LEFT OUTER JOIN in FetchListForComboControl; both foreign ids are
                ' returned alongside their display columns.
                sql = "SELECT [dbo].[CreditPallet].CreditPalletId AS [ID], [dbo].[CreditNote].CreditNoteID, [dbo].[CreditNote].CreditRef AS [Credit Note], [dbo].[Pallet].PalletId, [dbo].[Pallet].PalletNumber AS [Pallet], [dbo].[CreditPallet].DeletedDate AS [Deleted Date], [dbo].[CreditPallet].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[CreditPallet].IsPartialReturn AS [Is Partial Return] FROM [dbo].[CreditPallet]  INNER JOIN dbo.[CreditNote] ON [dbo].[CreditPallet].[CreditNoteId] = dbo.[CreditNote].[CreditNoteID] INNER JOIN dbo.[Pallet] ON [dbo].[CreditPallet].[PalletId] = dbo.[Pallet].[PalletId]"
                others = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSQL As String = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sql, whereSQL, orderBySql, others)
    End Function

#Region "Custom DataSets"
    ''' <summary>
    ''' No named data sets are defined for local clients, so any fetchName throws SystemException
    ''' there; only provider client types can return one.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.AzureWebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsLocal
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select


    End Function

    ''' <summary>
    ''' For local clients, no method name is handled: errmsg is set and False is returned, while
    ''' provider client types pass the call through.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.AzureWebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsLocal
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
    ''' The DataSet overload follows the same rule as the string overload, reporting through errMsg
    ''' and returning False for local clients.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.AzureWebService, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsLocal
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select
        End Select

    End Function


#End Region

#Region "ListAsCreditPallets"
    ''' <summary>
    ''' Loads the rows into a List of CreditPallet objects; this public overload passes Nothing as
    ''' the filter rather than a fresh FilterArguments, unlike CreditPallets.
    ''' </summary>
    Public Function ListAsCreditPallets() As List(Of CreditPallet)
        Return ListAsCreditPallets(Nothing)
    End Function
    Private Function ListAsCreditPallets(ByVal filterArgs As IFilterArguments) As List(Of CreditPallet)
        Dim objList As New List(Of CreditPallet)

        Dim resultTable As DataTable
        Dim sql As String = "SELECT  CreditPalletId, CreditNoteId, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, IsPartialReturn FROM [dbo].[CreditPallet]"
        Dim others As String = String.Empty
        Using cmd As DbCommand = CreateCommand(mDb, Me.mDbTransaction, filterArgs, sql, others)
            resultTable = ExecuteDataTable(mSysArgs, Me.mDbTransaction, cmd)
        End Using

        Dim newRow As DataRow
        Dim newObject As CreditPallet
        For Each newRow In resultTable.Rows
            newObject = New CreditPallet(mSysArgs, mDbTransaction)
            newObject.OpenRecordByDataRow(newRow)
            objList.Add(newObject)
        Next
        Return objList
    End Function
#End Region

#End Region

#End Region

#Region "Extended Members"

#Region "List CreditPallets by CreditNoteId value"
    ''' <summary>
    ''' Derived from field mapping 'CreditNoteId'
    ''' </summary>
    ''' <param name="value">CreditNoteId value to filter by</param>
    ''' <param name="deletedDate">DeletedDate value to filter from. ie >=</param>    
    ''' <returns>List of CreditPallet objects filtered by given criteria</returns> 
    ''' <remarks></remarks>
    Public Function CreditPalletsByCreditNoteId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of CreditPallet)
        Dim args As New CreditPallet.FilterArguments

        ' The deletedDate argument is a lower bound with ">=", so links whose DeletedDate is
        ' earlier than it are left out.
        args.DeletedDate(">=") = deletedDate
        args.CreditNoteId("=") = value

        Return CreditPallets(args)
    End Function

    ''' <summary>
    ''' Same filter as CreditPalletsByCreditNoteId, returned through ListAsDataTable, so provider
    ''' client types still go through DalvaVanProvider.
    ''' </summary>
    Public Function ListAsDataTableByCreditNoteId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New CreditPallet.FilterArguments

        args.DeletedDate(">=") = deletedDate
        args.CreditNoteId("=") = value

        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' Same filter, loaded as a List of objects through the private ListAsCreditPallets overload.
    ''' </summary>
    Public Function ListAsCreditPalletsByCreditNoteId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of CreditPallet)
        Dim args As New CreditPallet.FilterArguments

        args.DeletedDate(">=") = deletedDate
        args.CreditNoteId("=") = value

        Return ListAsCreditPallets(args)

    End Function

    ''' <summary>
    ''' Same filter applied to the combo list with its CreditRef display column.
    ''' </summary>
    Public Function FetchListForComboControlByCreditNoteId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim args As New CreditPallet.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CreditNoteId("=") = value

        Return FetchListForComboControl(args)

    End Function

#End Region

#Region "List CreditPallets by PalletId value"
    ''' <summary>
    ''' Derived from field mapping 'PalletId'
    ''' </summary>
    ''' <param name="value">PalletId value to filter by</param>
    ''' <param name="deletedDate">DeletedDate value to filter from. ie >=</param>    
    ''' <returns>List of CreditPallet objects filtered by given criteria</returns> 
    ''' <remarks></remarks>
    Public Function CreditPalletsByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of CreditPallet)
        ' Pallet counterpart of CreditPalletsByCreditNoteId: PalletId equals value, and
        ' DeletedDate is at least deletedDate.
        Dim args As New CreditPallet.FilterArguments

        args.DeletedDate(">=") = deletedDate
        args.PalletId("=") = value

        Return CreditPallets(args)
    End Function

    ''' <summary>
    ''' This and the next two variants reuse the same pallet filter for the data table, the object
    ''' list and the combo list.
    ''' </summary>
    Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim args As New CreditPallet.FilterArguments

        args.DeletedDate(">=") = deletedDate
        args.PalletId("=") = value

        Return ListAsDataTable(args)
    End Function

    Public Function ListAsCreditPalletsByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of CreditPallet)
        Dim args As New CreditPallet.FilterArguments

        args.DeletedDate(">=") = deletedDate
        args.PalletId("=") = value

        Return ListAsCreditPallets(args)

    End Function

    Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable

        Dim args As New CreditPallet.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PalletId("=") = value

        Return FetchListForComboControl(args)

    End Function

#End Region

#Region "List CreditPallets by DeletedDate value"
    ''' <summary>
    ''' Derived from field mapping 'DeletedDate'
    ''' </summary>
    ''' <param name="value">DeletedDate value to filter by</param>
    '''     
    ''' <returns>List of CreditPallet objects filtered by given criteria</returns> 
    ''' <remarks></remarks>
    Public Function CreditPalletsByDeletedDate(ByVal value As DateTime) As System.Linq.IQueryable(Of CreditPallet)
        Dim args As New CreditPallet.FilterArguments

        ' Filters only on DeletedDate on or after value, with no foreign key condition.
        args.DeletedDate(">=") = value

        Return CreditPallets(args)
    End Function

    ''' <summary>
    ''' This and the following data table, object list and combo variants use the same single
    ''' DeletedDate filter.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim args As New CreditPallet.FilterArguments

        args.DeletedDate(">=") = value

        Return ListAsDataTable(args)
    End Function

    Public Function ListAsCreditPalletsByDeletedDate(ByVal value As DateTime) As List(Of CreditPallet)
        Dim args As New CreditPallet.FilterArguments

        args.DeletedDate(">=") = value

        Return ListAsCreditPallets(args)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable

        Dim args As New CreditPallet.FilterArguments
        args.DeletedDate(">=") = value

        Return FetchListForComboControl(args)

    End Function

#End Region

#Region "Retrieve CreditPallet Count"

    ''' <summary>
    ''' Counts the links of one credit note through the base RecordCount, using the same
    ''' CreditNoteId and DeletedDate filter as the list helpers.
    ''' </summary>
    Public Function RecordCountByCreditNoteId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args As New CreditPallet.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.CreditNoteId("=") = value

        Return RecordCount(args)
    End Function

    ''' <summary>
    ''' Pallet counterpart of the credit note count; RecordCountByDeletedDate below uses the
    ''' DeletedDate lower bound alone.
    ''' </summary>
    Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim args As New CreditPallet.FilterArguments
        args.DeletedDate(">=") = deletedDate
        args.PalletId("=") = value

        Return RecordCount(args)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim args As New CreditPallet.FilterArguments
        args.DeletedDate(">=") = value

        Return RecordCount(args)
    End Function

#End Region

#End Region

    
End Class
