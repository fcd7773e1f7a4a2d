' Business object for one row of the DespatchPalletSummary table: a quantity of one pallet type
' against a despatch, with its charge rate, credit flag, credit note, and returned and charged
' quantities. The column properties read and write one in-memory DataRow (mDataRow) shaped by
' mDataTableInit, and the nested FilterArguments turns property-style settings into WHERE
' parameters for the open, list, count and delete methods. When the client type is AppServer or
' WebService, saves, deletes, lists, datasets and generic operations are handed to
' mSysArgs.DalvaVanProvider; otherwise SQL is built and run here inside mDbTransaction. Saving
' uses optimistic concurrency: ConcurTimeStamp is checked before the write, the UPDATE matches on
' it, and the new value is read back afterwards. Shared UpdatePalletSummary keeps a running pallet
' count per despatch and pallet type, and GetCreditNoteDS merges credited and despatched lines for
' credit-note entry.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports System.Text
Imports System.Data.Common
Imports System.Data.SqlClient
Imports DorleZa.Models

<Runtime.Serialization.DataContract()>
Public Class DespatchPalletSummary
    Inherits BaseBusinessClass

#Region "Singletons and Fields"
    ''' <summary>
    ''' Besides naming the display and find member, this constant is the DespatchID column name used
    ''' in the DataTable, the INSERT column list, the command parameter name and several filters, so
    ''' changing it changes all of those at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "DespatchID" ' used in class to filter list combo controls
    Public Const ClassNameToText As String = "Despatch Pallet Summary"
    ''' <summary>
    ''' Bracketed, schema-qualified table name used as the table part of every FilterArguments
    ''' parameter and of the property key attributes.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[DespatchPalletSummary]"

    ''' <summary>
    ''' Cached related objects for the lazy Despatch, PalletType and CreditNote properties; each is
    ''' created on first access and reloaded only when its foreign key changes.
    ''' </summary>
    Private _Despatch As Despatch
    Private _PalletType As PalletType
    Private _CreditNote As CreditNote
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String =
"This record has been modified by another user."
    ''' <summary>
    ''' Because this constant is non-empty, IsTimeStampCurrent always runs its database check and
    ''' SaveRecord always reads the new timestamp back after a write.
    ''' </summary>
    Private Const ConcurTimeStampFieldName As String = FieldNames.ConcurTimeStamp

    ''' <summary>
    ''' Base query for ListAsDataTable; DespatchID is returned under the alias [Despatch], and
    ''' LIST_SQL_ORDER_BY is appended after the WHERE clause built from the filter arguments.
    ''' </summary>
    Private Const LIST_SQL As String =
  "SELECT DespatchPalletSummaryID, DespatchID As [Despatch] " &
  "FROM [dbo].[DespatchPalletSummary]"

    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY DespatchID"

#End Region

#Region "Filter Arguments class"
    ''' <summary>
    ''' Lets base-class code obtain filter arguments of this class's own type, so its DeletedDate
    ''' default and column names apply.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New DespatchPalletSummary.FilterArguments()
    End Function

    ''' <summary>
    ''' Shadows hides the base class's nested type of the same name, so code inside this class that
    ''' writes New FilterArguments gets this version with its table-qualified setters.
    ''' </summary>
    Public Shadows Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Each new instance starts with a default DeletedDate parameter on this table; methods
            ' that call ClearFilterParameters before setting their own values start without it.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' The optional argument picks the comparison for the setter, for example
        ''' filterArgs.Id("&gt;") = 100 asks for IDs above 100; leaving it out compares with "=".
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "DespatchPalletSummaryID")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DespatchPalletSummaryID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only: the whole list is passed to SetFilter as one value against DespatchID, and
        ''' there is no getter to read it back.
        ''' </summary>
        Public Overloads WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypeID")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "Quantity")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate")
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets both ends of a DeletedDate range in one call through the base SetDateRange, as an
        ''' alternative to the single-value DeletedDate setter.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime")
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Used by IsTimeStampCurrent together with Id to ask whether the stored row still carries
        ''' the timestamp this object last loaded or saved.
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As [Byte]()
            Get
                Return Me.GetFilterValue(Of [Byte]())(TABLE_NAME, "ConcurTimeStamp")
            End Get
            Set(ByVal value As [Byte]())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ChargeRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "ChargeRate")
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "ChargeRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Overloads Property Credit(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "Credit")
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "Credit", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Overloads Property CreditNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "CreditNoteID")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CreditNoteID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "GSTApplicable")
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "GSTApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Overloads Property QuantityReturned(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "QuantityReturned")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "QuantityReturned", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property QuantityCharged(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "QuantityCharged")
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "QuantityCharged", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class ' FilterArguments

    ''' <summary>
    ''' ToArray, OpenRecordSelect and mDataTableInit all list the same 13 columns; a column added to
    ''' the table must be added to all three to be loaded, copied and saved.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and DespatchPalletSummaryId hold the same column name, so ToArray contains that
        ''' column only once, through Id.
        ''' </summary>
        Public Const Id As String = "DespatchPalletSummaryID"
        Public Const DespatchPalletSummaryId As String = "DespatchPalletSummaryID"
        Public Const DespatchId As String = "DespatchID"
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const Quantity As String = "Quantity"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const ChargeRate As String = "ChargeRate"
        Public Const Credit As String = "Credit"
        Public Const CreditNoteId As String = "CreditNoteID"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const QuantityReturned As String = "QuantityReturned"
        Public Const QuantityCharged As String = "QuantityCharged"

        Public Shared Function ToArray() As String()
            ' Returned by GetFieldNames and passed to MyBase.InitDataRow as the list of columns to
            ' copy.
            Return {Id, DespatchId, PalletTypeId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, ChargeRate, Credit, CreditNoteId, GstApplicable, QuantityReturned, QuantityCharged}
        End Function

        ''' <summary>
        ''' Column list and FROM clause only; callers append WHERE and ORDER BY, so it is shared by
        ''' GetOpenRecordSelect and the object-list methods.
        ''' </summary>
        Public Const OpenRecordSelect As String = _
                  "SELECT  DespatchPalletSummaryID, DespatchID, PalletTypeID, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp, ChargeRate, Credit, CreditNoteID, GSTApplicable, QuantityReturned, QuantityCharged FROM [dbo].[DespatchPalletSummary]"

    End Class

    ''' <summary>
    ''' Maps a property name to its database column for filter expressions built from members; "ID"
    ''' is matched in upper case as the base property is declared, and any property not listed, such
    ''' as the navigation properties Despatch or PalletType, raises NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "DespatchPalletSummaryID"
            Case "DespatchId"
                Return DISPLAY_FIELDNAME
            Case "PalletTypeId"
                Return "PalletTypeID"
            Case "Quantity"
                Return "Quantity"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "ChargeRate"
                Return "ChargeRate"
            Case "Credit"
                Return "Credit"
            Case "CreditNoteId"
                Return "CreditNoteID"
            Case "GstApplicable"
                Return "GSTApplicable"
            Case "QuantityReturned"
                Return "QuantityReturned"
            Case "QuantityCharged"
                Return "QuantityCharged"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function
#End Region

#Region "Properties"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function
    ''' <summary>
    ''' Yields the despatch ID as text, for example DespatchId 42 gives "42"; ToString returns the
    ''' same value.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder
            With sb
                If .Length > 0 Then
                    .Append(", ")
                End If
                .Append(DespatchId.ToString)
            End With
            Return sb.ToString
        End Get
    End Property
    ''' <summary>
    ''' Find and display both use the DespatchID column while the value member is the primary key,
    ''' so a bound list shows despatch values and hands back summary IDs.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DespatchPalletSummary.DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "DespatchPalletSummaryID"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "DespatchPalletSummaryID"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DespatchPalletSummary.DISPLAY_FIELDNAME
        End Get
    End Property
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

    ' ID Property, used in all classes
    Public Overrides Property ID As Object
        Get
            ' A row whose key is still DBNull reports 0, the same value OpenRecord and
            ' DeleteRecord treat as "no key specified".
            If IsDBNull(mDataRow.Item("DespatchPalletSummaryID")) Then
                Return 0
            Else
                Return mDataRow.Item("DespatchPalletSummaryID")
            End If
        End Get
        Set(ByVal value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so either clears the key.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("DespatchPalletSummaryID") = DBNull.Value
            Else
                mDataRow.Item("DespatchPalletSummaryID") = value
            End If
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, DespatchPalletSummary.DISPLAY_FIELDNAME)>
    <RadListFilter(True, 0)>
    <Required(ErrorMessage:="Despatch is required")>
    <DisplayName("Despatch")>
    <UIHint("DDLDespatchs")>
    Public Property DespatchId As Integer
        Get
            ' A new row holds the column default -1 here until a despatch is chosen;
            ' ValidateRecord rejects only 0.
            Return mDataRow.Item(DespatchPalletSummary.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(DespatchPalletSummary.DISPLAY_FIELDNAME) = value
        End Set
    End Property
    ''' <summary>
    ''' Lazily loads the Despatch this row points to and keeps it in _Despatch, reloading only when
    ''' DespatchId no longer matches the cached object's ID.
    ''' </summary>
    Public ReadOnly Property Despatch As Despatch
        Get
            If _Despatch Is Nothing Then
                ' The first access creates the object on the same system arguments and transaction
                ' and gives it a blank new record, so its ID starts at the new-record value before
                ' the comparison below.
                _Despatch = New Despatch(mSysArgs, mDbTransaction)
                _Despatch.AddNew()
            End If
            With _Despatch
                ' Example: the cache holds ID 0 and DespatchId is 42, so the record with key 42 is
                ' opened; a second read with DespatchId still 42 returns the cache without
                ' touching the database.
                If CInt(.ID) <> DespatchId Then
                    ' -1 is the unset value from the column default, so a blank new Despatch is
                    ' returned instead of trying to open key -1.
                    If DespatchId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult =
                            .OpenRecord(DespatchId)
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            ' The cache is dropped before throwing so the next read starts with a
                            ' fresh object rather than a half-loaded one.
                            _Despatch = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _Despatch
        End Get
    End Property


    <RadPropertyKey(TABLE_NAME, "PalletTypeID")>
    <RadListFilter(True, 0)>
    <Required(ErrorMessage:="Pallet Type is required")>
    <DisplayName("Pallet Type")>
    <UIHint("DDLPalletTypes")>
    Public Property PalletTypeId As Integer
        Get
            Return mDataRow.Item("PalletTypeID")
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("PalletTypeID") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy pattern as Despatch: cached in _PalletType, reopened when PalletTypeId changes,
    ''' blank for -1, and an ApplicationException after clearing the cache when the open fails.
    ''' </summary>
    Public ReadOnly Property PalletType As PalletType
        Get
            If _PalletType Is Nothing Then
                _PalletType = New PalletType(mSysArgs, mDbTransaction)
                _PalletType.AddNew()
            End If
            With _PalletType
                If CInt(.ID) <> PalletTypeId Then
                    If PalletTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult =
                            .OpenRecord(PalletTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            _PalletType = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _PalletType
        End Get
    End Property


    <RadPropertyKey("[dbo].[DespatchPalletSummary]", "Quantity")>
    <DisplayName("Quantity")>
    Public Property Quantity As Integer
        Get
            Return mDataRow.Item("Quantity")
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("Quantity") = value
        End Set
    End Property


    <RadPropertyKey("[dbo].[DespatchPalletSummary]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Deleted Date")>
    Public Property DeletedDate As DateTime
        Get
            Return mDataRow.Item("DeletedDate")
        End Get
        Set(ByVal value As DateTime)
            ' CDate(Nothing) is DateTime's default value; it is replaced by EmptyDateValue so an
            ' unset date is always stored the same way.
            If value = CDate(Nothing) Then
                value = EmptyDateValue
            End If
            ' RecordIsDeleted follows the date: any value other than EmptyDateValue marks the
            ' record deleted, and setting EmptyDateValue marks it live again, which
            ' ReActivateRecord depends on.
            RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property


    <RadPropertyKey("[dbo].[DespatchPalletSummary]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Created Date Time")>
    Public ReadOnly Property CreatedDateTime As DateTime
        Get
            ' DBNull becomes Nothing, which as a DateTime is its default value; the INSERT does
            ' not write this column, so the in-memory value is the one AddNew set until the record
            ' is reloaded.
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow.Item("CreatedDateTime")
            End If
        End Get
    End Property


    <RadPropertyKey("[dbo].[DespatchPalletSummary]", "ConcurTimeStamp")>
    <DisplayName("Concur Time Stamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' A row that has never been saved has no timestamp and returns Nothing; the INSERT
            ' uses the parameter as output only, so no value is needed then.
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow.Item("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            ' Set by SaveRecord with the value read back from the database after every successful
            ' write, which keeps the next UPDATE's WHERE clause matching.
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property


    <RadPropertyKey("[dbo].[DespatchPalletSummary]", "ChargeRate")>
    <StringLength(12)>
    <Required(ErrorMessage:="Charge Rate is required")>
    <DisplayName("Charge Rate")>
    Public Property ChargeRate As Decimal
        Get
            ' Multiplied by Quantity in FetchList and GetCreditNoteDS to give line totals.
            Return mDataRow.Item("ChargeRate")
        End Get
        Set(ByVal value As Decimal)
            mDataRow.Item("ChargeRate") = value
        End Set
    End Property


    <RadPropertyKey("[dbo].[DespatchPalletSummary]", "Credit")>
    <Required(ErrorMessage:="Credit is required")>
    <UIHint("CheckBox")>
    <DisplayName("Credit")>
    Public Property Credit As Boolean
        Get
            ' FetchList always adds a Credit = 0 filter, so credited lines are hidden from that
            ' list, while GetCreditNoteDS and CalculateAlreadyCredited read only lines with Credit
            ' = 1.
            Return mDataRow.Item("Credit")
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item("Credit") = value
        End Set
    End Property


    <RadPropertyKey("[dbo].[DespatchPalletSummary]", "CreditNoteID")>
    <RadListFilter(True, 0)>
    <Required(ErrorMessage:="Credit Note is required")>
    <DisplayName("Credit Note")>
    <UIHint("DDLCreditNotes")>
    Public Property CreditNoteId As Integer
        Get
            ' -1 means no credit note; AddNew sets it explicitly and the column default is also
            ' -1.
            Return mDataRow.Item("CreditNoteID")
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("CreditNoteID") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy pattern as Despatch: cached in _CreditNote and reopened only when CreditNoteId
    ''' changes; for a new summary CreditNoteId is -1, so a blank CreditNote is returned.
    ''' </summary>
    Public ReadOnly Property CreditNote As CreditNote
        Get
            If _CreditNote Is Nothing Then
                _CreditNote = New CreditNote(mSysArgs, mDbTransaction)
                _CreditNote.AddNew()
            End If
            With _CreditNote
                If CInt(.ID) <> CreditNoteId Then
                    If CreditNoteId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult =
                            .OpenRecord(CreditNoteId)
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            _CreditNote = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _CreditNote
        End Get
    End Property


    <RadPropertyKey("[dbo].[DespatchPalletSummary]", "GSTApplicable")>
    <UIHint("CheckBox")>
    <DisplayName("GSTApplicable")>
    Public Property GstApplicable As Boolean
        Get
            Return mDataRow.Item("GSTApplicable")
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item("GSTApplicable") = value
        End Set
    End Property


    <RadPropertyKey("[dbo].[DespatchPalletSummary]", "QuantityReturned")>
    <DisplayName("Quantity Returned")>
    Public Property QuantityReturned As Integer
        Get
            ' ValidateRecord refuses a save when this exceeds Quantity.
            Return mDataRow.Item("QuantityReturned")
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("QuantityReturned") = value
        End Set
    End Property


    <RadPropertyKey("[dbo].[DespatchPalletSummary]", "QuantityCharged")>
    <DisplayName("Quantity Charged")>
    Public Property QuantityCharged As Integer
        Get
            Return mDataRow.Item("QuantityCharged")
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("QuantityCharged") = value
        End Set
    End Property

#End Region

    ' used when adding a new record
    Public Overrides Sub AddNew()
        ' Replaces the current row with a fresh one built from the column defaults, so any loaded
        ' data is lost; OldId 0 means there is no stored row yet for the UPDATE or timestamp
        ' check.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        ' CreatedDateTime is set on the client clock here; the INSERT does not write this column.
        mDataRow.Item("CreatedDateTime") = DateTime.Now
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
        CreditNoteId = -1
    End Sub

    ''' <summary>
    ''' Keeps every field but clears the key and marks the object new, so the next SaveRecord
    ''' inserts a copy instead of updating the original.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item("DespatchPalletSummaryID") = 0
    End Sub

    ' used to test if a record exists. It uses the current data in the filterArgs object
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull key can never exist, so the database is not queried; any other value is
        ' converted with CInt and looked up by ID.
        If IsDBNull(value) Then Return False
        ' this function is to be used when the Primary key can not be NULL
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    ' Used to initialise a data row when adding a new record. This one copies the fields from the datarow into the object's datratable
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' create an empty record, this sets up all the default values of the object
        Dim rowBlank As System.Data.DataRow = New DespatchPalletSummary(mSysArgs, mDbTransaction).mDataTable.NewRow()
        ' The blank row comes from a throwaway instance on the same system arguments and
        ' transaction, so it carries exactly the column defaults set in mDataTableInit.
        MyBase.InitDataRow(dataRow, rowBlank, DespatchPalletSummary.FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt of Nothing is 0 in VB, so both a missing and a zero key return MissingKey without a
        ' query.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.MissingKey, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Filters are cleared first so the lookup is by ID alone, without the default
            ' DeletedDate parameter.
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ' equivalent to a save button, it figures out whether to make a new record or update a record
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Remote clients hand the whole object to the provider; locally the steps are validation,
    ''' database validation, a no-change shortcut, the INSERT or UPDATE, reading back the new ID and
    ''' timestamp, audit, and only then resetting the row state, so the object reflects a completed
    ''' save.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult
        Dim action As IObjectEvents.zalbeRexAction

        result = New MethodResult
        ' The action is chosen before saving because mbIsNew is cleared afterwards and the audit
        ' and broadcast still need to know whether this was an insert.
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.add
        Else
            action = IObjectEvents.zalbeRexAction.update
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.WebService
                Dim serverResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, serverResult.ErrorMessage) Then
                    If broadCastEvents = True Then
                        Me.Broadcast(action, Me.ID)
                    End If
                    serverResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    serverResult.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return serverResult

            Case Else
                ' Cleared on every local save attempt and set again only when the UPDATE finds no
                ' matching row.
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ' Adds a concurrency error to the same list when the stored timestamp no longer
                ' matches, so a stale record is refused before any SQL is built.
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' If there are no changes, skip actual save and just return success.
                If HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                End If

                Try
                    ' mbIsNew chooses both the INSERT or UPDATE text and the timestamp parameter
                    ' direction inside SaveRecordDbCommandCreate.
                    Dim myDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowsAffected As Integer
                    rowsAffected = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    ' The UPDATE only matches when both the ID and the timestamp match, so zero
                    ' rows means another writer changed or removed the row after the pre-check;
                    ' ReOpenRequired tells the caller to reload before trying again.
                    If rowsAffected = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Concurrency)
                    End If

                    If mbIsNew Then
                        'typically, the only new field returned from the Insert is the new ID value. 
                        'If youneed other information you'll need to customize this method!
                        mDataRow.Item("DespatchPalletSummaryID") = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                    End If
                    If ConcurTimeStampFieldName.Length > 0 Then
                        ' The database assigns a new timestamp on every write, so it is copied
                        ' back; without it the next UPDATE would find no row and report a
                        ' concurrency failure.
                        mDataRow.Item(ConcurTimeStampFieldName) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                    End If
                    Me.SaveRecordAudit(action)
                    ' DataRow.AcceptChanges discards the row's original values, so it comes after
                    ' the audit step, letting anything that compares original and current values
                    ' see them first.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Me.Broadcast(action, Me.ID)
                    End If
                    ' OldId now holds the stored key that the next UPDATE's WhereId and
                    ' IsTimeStampCurrent use.
                    OldId = Me.ID
                    mbIsNew = False
                    result.Result = IMethodResult.MethodResultStatus.OK
                Catch ex As Exception
                    ' Any exception, including a failed conversion of ReturnId, is wrapped into
                    ' the result; mbIsNew and OldId are left as they were, so a repeated save of a
                    ' new record tries another INSERT.
                    result = New MethodResult("Error Saving Despatch Pallet Summary", ex)
                End Try
                Return result
        End Select
    End Function


    ''' <summary>
    ''' Makes the set of pallet-type rows under one despatch match a checklist: each checked pallet
    ''' type gets a row if it lacks one, each unchecked one has its rows deleted. Work stops at the
    ''' first failed save or delete, and rows written before that stay as written.
    ''' </summary>
    Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.WebService
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return result

            Case Else
                ' The untyped parentId is converted implicitly to Integer and used as the
                ' DespatchID of every row touched.
                Dim parentIdValue As Integer = parentId
                Dim filterArgs As New DespatchPalletSummary.FilterArguments
                With filterArgs
                    Dim record As Integer
                    For i = 0 To checkedValues.Length - 1
                        record = checkedValues(i)
                        ' Make sure record by the filter arguments doesn't exist
                        .ClearFilterParameters()
                        .DespatchId = parentIdValue
                        .PalletTypeId = record
                        If Not RecordExists(filterArgs) Then
                            ' Create a new record
                            AddNew()
                            DespatchId = parentIdValue
                            PalletTypeId = record
                            ' Events are not broadcast for these per-row saves.
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return saveResult
                            End If
                        End If
                    Next


                    Dim result As IMethodResult
                    For i = 0 To unCheckedValues.Length - 1
                        record = unCheckedValues(i)
                        ' Make sure record by the filter arguments exists
                        .ClearFilterParameters()
                        .DespatchId = parentIdValue
                        .PalletTypeId = record
                        If RecordExists(filterArgs) Then
                            ' delete the opposite of the new record
                            EnforceDelete = True
                            ' The filter holds the despatch and pallet type, so every matching row
                            ' is removed in one call.
                            result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                                Return result
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.OK)


        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The INSERT or UPDATE text follows mbIsNew while the timestamp direction follows bIsInsert;
    ''' SaveRecord passes mbIsNew for both, so the two agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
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
    ''' The key, CreatedDateTime and ConcurTimeStamp are not in the column list; the key and
    ''' timestamp come back through the ReturnId and ConcurTimeStamp output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("INSERT INTO [dbo].[DespatchPalletSummary](")
        sb.Append(DISPLAY_FIELDNAME)
        sb.Append(", PalletTypeID")
        sb.Append(", Quantity")
        sb.Append(", DeletedDate")
        sb.Append(", ChargeRate")
        sb.Append(", Credit")
        sb.Append(", CreditNoteID")
        sb.Append(", GSTApplicable")
        sb.Append(", QuantityReturned")
        sb.Append(", QuantityCharged")
        sb.Append(") VALUES(")
        sb.Append(" @DespatchID")
        sb.Append(", @PalletTypeID")
        sb.Append(", @Quantity")
        sb.Append(", @DeletedDate")
        sb.Append(", @ChargeRate")
        sb.Append(", @Credit")
        sb.Append(", @CreditNoteID")
        sb.Append(", @GSTApplicable")
        sb.Append(", @QuantityReturned")
        sb.Append(", @QuantityCharged")
        ' SCOPE_IDENTITY returns the identity created by this INSERT in this scope, so the same
        ' batch reads the new key and its fresh timestamp in one round trip.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchPalletSummary] WHERE DespatchPalletSummaryID= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sb As New StringBuilder
        sb.Append("UPDATE [dbo].[DespatchPalletSummary] SET ")
        ' The SET list comes from the base class; the parameters it names are added in
        ' SaveRecordDbCommandCreateAddParameters.
        sb.Append(SaveRecordUpdateSQLGet())
        ' Matching on the timestamp as well as the ID is the optimistic lock: if anyone saved the
        ' row since it was loaded, no row is updated and SaveRecord reports Concurrency.
        sb.Append(" WHERE DespatchPalletSummaryID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads the timestamp after the UPDATE into the same InputOutput parameter; this SELECT
        ' does not add to the row count ExecuteNonQuery reports for the UPDATE.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DespatchPalletSummary] WHERE DespatchPalletSummaryID=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' OldId rather than ID keys the WHERE clause, so it must hold the stored key; OpenRecord,
        ' RecordData and a successful save keep it current.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        ' Parameter names must match the @ placeholders in both the INSERT and the base SET list;
        ' the DespatchID parameter is named through DISPLAY_FIELDNAME.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, DespatchId)
        myDb.AddInParameter(myDbCommand, "PalletTypeID", DbType.Int32, PalletTypeId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Int32, Quantity)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "ChargeRate", DbType.Decimal, ChargeRate)
        myDb.AddInParameter(myDbCommand, "Credit", DbType.Boolean, Credit)
        myDb.AddInParameter(myDbCommand, "CreditNoteID", DbType.Int32, CreditNoteId)
        myDb.AddInParameter(myDbCommand, "GSTApplicable", DbType.Boolean, GstApplicable)
        myDb.AddInParameter(myDbCommand, "QuantityReturned", DbType.Int32, QuantityReturned)
        myDb.AddInParameter(myDbCommand, "QuantityCharged", DbType.Int32, QuantityCharged)
        ' The cast requires a SqlCommand, so this code only works with the SQL Server provider;
        ' any other command type raises InvalidCastException.
        Dim timeStampParam As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' On insert there is no previous timestamp, so the parameter only receives the new
            ' one.
            timeStampParam.Direction = ParameterDirection.Output
        Else
            ' On update the loaded timestamp goes in for the WHERE match and the new one comes
            ' back out.
            timeStampParam.Direction = ParameterDirection.InputOutput
            timeStampParam.Value = ConcurTimeStamp
        End If
        ' Filled on both paths: by SCOPE_IDENTITY on insert and by @WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ' used before saving a record to determine whether the fields are poplulated
    ' this can be overridden to ensure that all necessary information is captured 
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Errors are collected rather than thrown so the caller gets them all at once; for example
        ' Quantity 5 with QuantityReturned 6 gives a QuantityReturned error even when both IDs are
        ' set.
        Dim lstErrors As New List(Of IValidateRecordResult)

        If Me.DespatchId = 0 Then lstErrors.Add(New ValidateRecordResult(DespatchPalletSummary.DISPLAY_FIELDNAME, "Despatch must be specified."))
        If Me.PalletTypeId = 0 Then lstErrors.Add(New ValidateRecordResult("PalletTypeID", "Pallet Type must be specified."))
        If QuantityReturned > Quantity Then lstErrors.Add(New ValidateRecordResult("QuantityReturned", "Quantity Returned cannot be greater than Quantity."))

        Return lstErrors
    End Function

    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Called from SaveRecord after ValidateRecord, adding to the same list so a stale
        ' timestamp blocks the save like any field error.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(ConcurTimeStampFieldName, ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' Test if the Record has been updated.
        If ConcurTimeStampFieldName.Length = 0 Then
            Return True
        End If
        ' Checks OldId, the stored key, with the loaded timestamp; the base method decides from
        ' whether a row matching both exists.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Equals(0) matches only a boxed Integer zero, so a zero key of another numeric type
        ' passes this check and reaches OpenRecord.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.MissingKey, "Unable to delete " & ClassNameAsWords & " & record where DespatchPalletSummaryID has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.WebService
                Dim serverResult As New MethodResult
                ' The provider receives EnforceDelete too, so a forced delete reaches the server.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, serverResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If
                    serverResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    serverResult.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return serverResult

            Case Else
                Dim result As IMethodResult

                Try

                    ' Open the record to be deleted, so we know all about it
                    result = OpenRecord(value)

                    ' Check that the Parent does not have a DeleteDate set. That means it should be hidden from the user
                    If result.Result = IMethodResult.MethodResultStatus.OK AndAlso (Me.DeletedDate) < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        ' Hidden so cant be deleted
                        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
                    End If

                    ' A failed open, such as a missing key, is returned as is.
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

                    ' Check that there are no Dependents on the record
                    result = DeleteRecordOK(value, True)
                    ' True is passed as ignoreWarnings here, whatever the caller passed.
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then Return result

                    ' DeleteChildren in this class always returns OK, so the delete continues.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return result
                    End If

                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        ' Filters are cleared so the delete command is keyed by ID alone.
                        .Id = CInt(value)
                    End With

                    Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                    ' Marked deleted and audited only after ExecuteNonQuery returns without an
                    ' exception; its row count is not checked.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.OK)

                Catch ex As Exception
                    'presentation level to handle correctly
                    If TypeOf (ex) Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                        ' SqlExceptions carrying this error number get the framework's
                        ' foreign-key constraint message; every other error gets the generic
                        ' message below.
                        Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If

                    Return New MethodResult("Error Deleting 'Despatch Pallet Summary' Record: " & ex.Message, ex)
                End Try
        End Select

    End Function

    ''' <summary>
    ''' Remote clients ask the provider and get OK or MissingKey with its messages. Locally the
    ''' result starts as MissingKey and is returned early if it carries an error message, OK when
    ''' warnings are ignored, the result if it carries a warning, and OK otherwise.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.MissingKey)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.WebService
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.MissingKey
                End If
                Return result

            Case Else
                Dim sDescription As String = Me.ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then Return result

                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)

                If Len(result.WarningMessage) > 0 Then Return result
                result.Result = IMethodResult.MethodResultStatus.OK

                Return result
        End Select

    End Function


    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes a fresh instance built from the system arguments alone, without this object's
        ' transaction.
        Return DeleteRecordsByIds(New DespatchPalletSummary(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' A fresh filter carries only the default DeletedDate parameter from its constructor, so
        ' the delete covers whatever rows that parameter admits, without broadcasting or ignoring
        ' warnings.
        Dim l_filterArgs As New DespatchPalletSummary.FilterArguments
        Return DeleteRecordsByFilterArguments(l_filterArgs, False, False)
    End Function

    ' Function to delete all dependents of this object
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult

        Try
            ' This table has no dependent records to remove, so the result is OK and DeleteRecord
            ' continues.
            result = New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            result = New MethodResult("Error deleting child records for Despatch Pallet Summary", ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Normal deletes keep the constructor's default DeletedDate parameter; a forced delete clears
    ''' it so rows of every deleted state are matched.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As DespatchPalletSummary.FilterArguments
        Dim FilterArgs As New DespatchPalletSummary.FilterArguments
        If EnforceDelete = True Then FilterArgs.ClearFilterParameters()
        Return FilterArgs
    End Function

    ''' <summary>
    ''' The three DeleteRecordsBy helpers add one foreign-key value to the filter from
    ''' GetDeleteFilterArguments, so they obey the same EnforceDelete rule.
    ''' </summary>
    Public Function DeleteRecordsByDespatchId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim FilterArgs As DespatchPalletSummary.FilterArguments = GetDeleteFilterArguments()
        FilterArgs.DespatchId = value
        Return DeleteRecordsByFilterArguments(FilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByPalletTypeId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim FilterArgs As DespatchPalletSummary.FilterArguments = GetDeleteFilterArguments()
        FilterArgs.PalletTypeId = value
        Return DeleteRecordsByFilterArguments(FilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function
    Public Function DeleteRecordsByCreditNoteId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim FilterArgs As DespatchPalletSummary.FilterArguments = GetDeleteFilterArguments()
        FilterArgs.CreditNoteId = value
        Return DeleteRecordsByFilterArguments(FilterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(value As Object)
        ' A class with no deleted-date column has nothing to restore.
        If Me.DeletedDateFieldName.Length = 0 Then
            Exit Sub
        End If

        ' A separate instance does the work so this object's own row is left as it was.
        Dim lDespatchPalletSummary As New DespatchPalletSummary(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = lDespatchPalletSummary.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New System.ApplicationException(result.ErrorMessage)
        End If

        ' Store the DeletedDate
        ' When the Child is reactivated, the children within that same transaction should also be reactivated. They have a deletedDate the same
        ' But just before you active them, set reactivate = minus one minute so that the SQL picks up the records with the same DELETED DATE.

        Dim originalDeletedDate As DateTime = lDespatchPalletSummary.DeletedDate.AddMinutes(-1)
        ' Setting EmptyDateValue makes the DeletedDate setter clear RecordIsDeleted, so the save
        ' stores the record as live.
        lDespatchPalletSummary.DeletedDate = Constants.EmptyDateValue
        result = lDespatchPalletSummary.SaveRecord()

        If result.Result <> IMethodResult.MethodResultStatus.OK Then
            Throw New System.ApplicationException(result.ErrorMessage)
        End If
        ' Called with the old date less one minute: a record deleted at 10:30 passes 10:29, so
        ' children stamped with the same deletion time fall on or after it.
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' This table has no child records, so there is nothing to reactivate.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    End Sub

    Public Function DespatchPalletSummarys() As IQueryable(Of DespatchPalletSummary)
        ' The fresh filter keeps its default DeletedDate parameter, so the result is limited by
        ' it.
        Return DespatchPalletSummarys(New DespatchPalletSummary.FilterArguments)
    End Function
    ''' <summary>
    ''' Runs OpenRecordSelect once and builds one object per row via OpenRecordByDataRow, each on
    ''' this object's system arguments and transaction, with no ORDER BY.
    ''' </summary>
    Private Function DespatchPalletSummarys(filterArgs As IFilterArguments) As IQueryable(Of DespatchPalletSummary)
        Dim retVal As New List(Of DespatchPalletSummary)
        Dim cmdSQL As String = DespatchPalletSummary.FieldNames.OpenRecordSelect
        Dim orderBySql As String = String.Empty

        Dim datTable As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, cmdSQL, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim dal As DespatchPalletSummary
        For Each aRow As DataRow In datTable.Rows
            dal = New DespatchPalletSummary(mSysArgs, mDbTransaction)
            dal.OpenRecordByDataRow(aRow)
            retVal.Add(dal)
        Next
        ' AsQueryable wraps an in-memory array, so further queries on the result run in memory,
        ' not as SQL.
        Return retVal.ToArray.AsQueryable()
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Remote clients get the provider's table; locally only an empty OptionalStringArgument is
    ''' accepted, giving LIST_SQL filtered by the arguments and ordered by DespatchID, and any other
    ''' value throws.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sSQL As String
        Dim sOrderSQL As String
        Dim sGroupBySql As String
        Dim sWhereSQL As String
        Dim datTable As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.WebService
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSQL = LIST_SQL
                        sOrderSQL = LIST_SQL_ORDER_BY
                        sGroupBySql = ""

                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                sWhereSQL = Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhereSQL, sOrderSQL, sGroupBySql)
                    datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using

        End Select

        Return datTable
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sOrderBy As String
        Dim sGroupBy As String
        Dim sSQL As String
        Dim sWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBy = ""
                sOrderBy = ""

                ' Joins Despatch so the list shows DespatchRef under [Despatch] and the summary
                ' key as [ID]; the LEFT OUTER JOIN keeps summary rows whose despatch is missing,
                ' with a null reference.
                sSQL = "SELECT  [dbo].[DespatchPalletSummary].DespatchPalletSummaryID As [ID], [dbo].[Despatch].DespatchRef AS [Despatch] FROM [dbo].[DespatchPalletSummary]  LEFT OUTER JOIN [dbo].[Despatch] ON [dbo].[DespatchPalletSummary].DespatchID = [dbo].[Despatch].DespatchID"
                ' Replaces the empty ORDER BY set above, so the list is sorted by despatch
                ' reference.
                sOrderBy = " ORDER BY dbo.Despatch.DespatchRef ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSQL, sWhere, sOrderBy, sGroupBy)
    End Function

    ' Function to Check if Record is Unique in datatable. Uses field names from the fetch results.
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' The empty array is handed to GetMappedFieldNames, and the columns it returns are the
        ' ones Data.IsRecordUniqueInDataTable compares between the row and the table.
        Dim Fields() As String = {}
        Fields = GetMappedFieldNames(Fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, Fields)
    End Function


    ''' <summary>
    ''' An empty ORDER BY is passed on, so row order is left to the database.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sOrderBySql As String = String.Empty

        Return FetchList(filterArgs, sOrderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        Dim sFetchListSQL As String
        Dim sGroupBySql As String
        Dim sWhere As String

        If filterArgs Is Nothing Then
            ' A missing filter is replaced by a fresh one, which brings the default DeletedDate
            ' parameter.
            filterArgs = New FilterArguments
        End If
        ' Adds Credit = 0 to the passed object itself, so this list never shows credited lines and
        ' the caller's object keeps the extra parameter after the call.
        filterArgs.FilterParameters.Add(New FilterParameter("DespatchPalletSummary", "Credit", DbType.Int32, 0, "=", "CreditFilter"))

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBySql = ""
                ' Total is computed in SQL as ChargeRate × Quantity, for example 2.50 × 4 = 10.00;
                ' ManualAdjustment is always a false bit, and the outer joins keep rows with
                ' missing despatch or pallet type.
                sFetchListSQL = "SELECT [DespatchPalletSummary].DespatchPalletSummaryID AS [ID], [DespatchPalletSummary].DespatchID, [Despatch].DespatchRef AS [Despatch], [DespatchPalletSummary].PalletTypeID, [PalletType].PalletTypeDescription AS [Pallet Type], [dbo].[DespatchPalletSummary].GSTApplicable AS [GST Applicable], [DespatchPalletSummary].Quantity AS [Quantity], [DespatchPalletSummary].DeletedDate AS [Deleted Date], [DespatchPalletSummary].ConcurTimeStamp AS [Concur Time Stamp], [DespatchPalletSummary].ChargeRate AS [Charge Rate], [DespatchPalletSummary].ChargeRate * [DespatchPalletSummary].Quantity as Total , [DespatchPalletSummary].Credit AS [Credit], [DespatchPalletSummary].CreditNoteID AS [Credit Note], [dbo].[DespatchPalletSummary].QuantityReturned AS [Quantity Returned], [dbo].[DespatchPalletSummary].QuantityCharged AS [Quantity Charged], CAST(0 AS BIT) AS ManualAdjustment FROM [DespatchPalletSummary]  LEFT OUTER JOIN [Despatch] ON [DespatchPalletSummary].[DespatchID] = [Despatch].[DespatchID] LEFT OUTER JOIN [PalletType] ON [DespatchPalletSummary].[PalletTypeID] = [PalletType].[PalletTypeID]"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sFetchListSQL, sWhere, orderBySql, sGroupBySql)
    End Function

    ''' <summary>
    ''' Only remote clients can fetch datasets; locally every fetch name throws, because no names
    ''' are defined.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select

        End Select
    End Function

    ''' <summary>
    ''' Locally no method names are supported, so the call always returns False with errmsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.WebService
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
    ''' Same as the string overload: the provider handles remote clients, and every local fetch name
    ''' fails with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.AppServer, ISystemArguments.ClientTypeIndex.WebService
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select

        End Select
    End Function

    Public Function ListAsDespatchPalletSummarys() As List(Of DespatchPalletSummary)
        ' Passes Nothing rather than a FilterArguments object, so the conditions depend on how
        ' Data.CreateCommand treats a missing filter.
        Return ListAsDespatchPalletSummarys(Nothing)
    End Function
    ''' <summary>
    ''' Same loading as DespatchPalletSummarys, but returns the List itself.
    ''' </summary>
    Private Function ListAsDespatchPalletSummarys(filterArgs As IFilterArguments) As List(Of DespatchPalletSummary)
        Dim retVal As New List(Of DespatchPalletSummary)
        Dim cmdSQL As String = DespatchPalletSummary.FieldNames.OpenRecordSelect
        Dim orderBySql As String = String.Empty

        Dim datTable As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, cmdSQL, orderBySql)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim dal As DespatchPalletSummary
        For Each aRow As DataRow In datTable.Rows
            dal = New DespatchPalletSummary(mSysArgs, mDbTransaction)
            dal.OpenRecordByDataRow(aRow)
            retVal.Add(dal)
        Next
        Return retVal
    End Function

    ''' <summary>
    ''' The By helpers combine a foreign-key match with DeletedDate &gt;= the given date; passing
    ''' Now keeps rows whose deleted date has not yet passed, for example a row deleted last week is
    ''' left out.
    ''' </summary>
    Public Function DespatchPalletSummarysByDespatchId(value As Integer, deletedDate As Date) As IQueryable(Of DespatchPalletSummary)
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        ' Setting DeletedDate with ">=" sets the DeletedDate parameter on this table to the given
        ' date.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId = value
        Return DespatchPalletSummarys(CType(filterArgs, IFilterArguments))
    End Function
    Public Function ListAsDataTableByDespatchId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId = value
        Return ListAsDataTable(CType(filterArgs, IFilterArguments))
    End Function
    Public Function ListAsDespatchPalletSummarysByDespatchId(value As Integer, deletedDate As Date) As List(Of DespatchPalletSummary)
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId = value
        Return ListAsDespatchPalletSummarys(CType(filterArgs, IFilterArguments))
    End Function
    Public Function FetchListForComboControlByDespatchId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId = value
        Return FetchListForComboControl(CType(filterArgs, IFilterArguments))
    End Function


    Public Function DespatchPalletSummarysByPalletTypeId(value As Integer, deletedDate As Date) As IQueryable(Of DespatchPalletSummary)
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId = value
        Return DespatchPalletSummarys(CType(filterArgs, IFilterArguments))
    End Function
    Public Function ListAsDataTableByPalletTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId = value
        Return ListAsDataTable(CType(filterArgs, IFilterArguments))
    End Function
    Public Function ListAsDespatchPalletSummarysByPalletTypeId(value As Integer, deletedDate As Date) As List(Of DespatchPalletSummary)
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId = value
        Return ListAsDespatchPalletSummarys(CType(filterArgs, IFilterArguments))
    End Function
    Public Function FetchListForComboControlByPalletTypeId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId = value
        Return FetchListForComboControl(CType(filterArgs, IFilterArguments))
    End Function


    Public Function DespatchPalletSummarysByDeletedDate(value As Date) As IQueryable(Of DespatchPalletSummary)
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return DespatchPalletSummarys(CType(filterArgs, IFilterArguments))
    End Function
    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(CType(filterArgs, IFilterArguments))
    End Function
    Public Function ListAsDespatchPalletSummarysByDeletedDate(value As Date) As List(Of DespatchPalletSummary)
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDespatchPalletSummarys(CType(filterArgs, IFilterArguments))
    End Function
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(CType(filterArgs, IFilterArguments))
    End Function


    Public Function DespatchPalletSummarysByCreditNoteId(value As Integer, deletedDate As Date) As IQueryable(Of DespatchPalletSummary)
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CreditNoteId = value
        Return DespatchPalletSummarys(CType(filterArgs, IFilterArguments))
    End Function
    Public Function ListAsDataTableByCreditNoteId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CreditNoteId = value
        Return ListAsDataTable(CType(filterArgs, IFilterArguments))
    End Function
    Public Function ListAsDespatchPalletSummarysByCreditNoteId(value As Integer, deletedDate As Date) As List(Of DespatchPalletSummary)
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CreditNoteId = value
        Return ListAsDespatchPalletSummarys(CType(filterArgs, IFilterArguments))
    End Function
    Public Function FetchListForComboControlByCreditNoteId(value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CreditNoteId = value
        Return FetchListForComboControl(CType(filterArgs, IFilterArguments))
    End Function

    ''' <summary>
    ''' The RecordCountBy helpers count through the base RecordCount with the same foreign-key and
    ''' DeletedDate &gt;= conditions as the matching list helpers.
    ''' </summary>
    Public Function RecordCountByDespatchId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.DespatchId = value
        Return RecordCount(CType(filterArgs, IFilterArguments))
    End Function
    Public Function RecordCountByPalletTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId = value
        Return RecordCount(CType(filterArgs, IFilterArguments))
    End Function
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(CType(filterArgs, IFilterArguments))
    End Function
    Public Function RecordCountByCreditNoteId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CreditNoteId = value
        Return RecordCount(CType(filterArgs, IFilterArguments))
    End Function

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
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        ' The base setup runs first, then the readable class name used in error messages is set
        ' and deleted-date handling is switched on.
        MyBase.NewCommon(sysArgs, transaction)

        ' Set the Class Name
        ClassNameAsWords = ClassNameToText
        ' If class dont use the DeletedDate field then comment this line out
        UsesDeletedDate = True
    End Sub
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Exposes the row as a dictionary so it can cross to or from a provider.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                ' A row must exist before values can be copied into it.
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            ' The incoming ID becomes OldId, so a following UPDATE and timestamp check target that
            ' stored row.
            OldId = Me.ID
            ' Key 0 means the data has never been saved, so the next SaveRecord inserts; any other
            ' key updates.
            mbIsNew = (CInt(mDataRow.Item("DespatchPalletSummaryID")) = 0)
            ' RecordIsDeleted is derived from the incoming DeletedDate, matching the rule in the
            ' DeletedDate setter.
            RecordIsDeleted = (Me.DeletedDate <> EmptyDateValue)
        End Set
    End Property

    ' mDataTableInit is used to initialise the in memory DataTable, columns can also be added here
    Protected Overrides Sub mDataTableInit()
        ' Defines the in-memory columns and their defaults; the defaults give AddNew its starting
        ' values and give InitDataRow its blank row.
        mDataTable = New DataTable
        With mDataTable
            Dim c As DataColumn
            c = New DataColumn("DespatchPalletSummaryID", GetType(Int32))
            ' Key default 0 is the "not saved" value checked by RecordData, OpenRecord and
            ' DeleteRecord.
            c.DefaultValue = 0
            .Columns.Add(c)
            c = New DataColumn(DISPLAY_FIELDNAME, GetType(Int32))
            ' Foreign keys default to -1, the value the lazy Despatch, PalletType and CreditNote
            ' properties treat as unset.
            c.DefaultValue = -1
            .Columns.Add(c)
            c = New DataColumn("PalletTypeID", GetType(Int32))
            c.DefaultValue = -1
            .Columns.Add(c)
            c = New DataColumn("Quantity", GetType(Int32))
            c.DefaultValue = 0
            .Columns.Add(c)
            c = New DataColumn("DeletedDate", GetType(DateTime))
            c.DefaultValue = EmptyDateValue
            .Columns.Add(c)
            ' No default, so this column stays DBNull until AddNew or a load fills it, and the
            ' CreatedDateTime getter returns Nothing then.
            c = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(c)
            c = New DataColumn("ConcurTimeStamp", GetType([Byte]()))
            c.DefaultValue = Nothing
            .Columns.Add(c)
            c = New DataColumn("ChargeRate", GetType(Decimal))
            c.DefaultValue = 0
            .Columns.Add(c)
            c = New DataColumn("Credit", GetType(Boolean))
            c.DefaultValue = False
            .Columns.Add(c)
            c = New DataColumn("CreditNoteID", GetType(Int32))
            c.DefaultValue = -1
            .Columns.Add(c)
            c = New DataColumn("GSTApplicable", GetType(Boolean))
            c.DefaultValue = False
            .Columns.Add(c)
            c = New DataColumn("QuantityReturned", GetType(Int32))
            c.DefaultValue = 0
            .Columns.Add(c)
            c = New DataColumn("QuantityCharged", GetType(Int32))
            c.DefaultValue = 0
            .Columns.Add(c)
        End With
    End Sub

    Function GetSummaryLineForReturn(ByVal nDespatchID As Integer, ByVal nTypeID As Integer) As Integer
        ' Returns the key of one row for this despatch and pallet type whose Quantity is above 0;
        ' with no ORDER BY, which row is picked among several is up to the database.
        Dim sSQL As String = "Select top 1 " & DespatchPalletSummary.FieldNames.DespatchPalletSummaryId & " From DespatchPalletSummary"
        Dim whereFilterParameters As New Generic.List(Of Torvovia.Interfaces.IFilterParameter)

        whereFilterParameters.Add(New FilterParameter(DISPLAY_FIELDNAME, DbType.Int32, nDespatchID))
        whereFilterParameters.Add(New FilterParameter("PalletTypeID", DbType.Int32, nTypeID))
        whereFilterParameters.Add(New FilterParameter(DespatchPalletSummary.FieldNames.Quantity, DbType.Int32, 0, ">"))
        Dim sWhere = Data.CreateWhereFromArrayList(whereFilterParameters)

        Using myDbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, whereFilterParameters, sSQL, sWhere, "")
            ' The last argument is the fallback, so 0 is returned when no row matches.
            Return Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
        End Using
    End Function

    ''' <summary>
    ''' Builds the grid data for crediting pallets on a despatch: credited lines for the given order
    ''' line come first, then each live uncredited despatch line either adds a pallet-type row with
    ''' zero credit or refreshes the despatched figures on the existing row. Any exception returns
    ''' Nothing.
    ''' </summary>
    Public Function GetCreditNoteDS(ByVal DespatchID As Integer, ByVal OrderLineID As Integer) As DataTable
        Try
            ' The inner joins keep only lines that have a pallet type and a credit note;
            ' CreditQuantity and CreditTotal start as the credit line's own quantity and value,
            ' and AlreadyCredited starts at 0.
            Dim sSQL As String = "SELECT DespatchPalletSummary.DespatchPalletSummaryID, DespatchPalletSummary.DespatchID, " & _
                "DespatchPalletSummary.PalletTypeID, PalletType.PalletTypeCode, DespatchPalletSummary.Quantity, " & _
                "DespatchPalletSummary.ChargeRate, DespatchPalletSummary.Quantity * DespatchPalletSummary.ChargeRate as ChargeTotal, " & _
                "DespatchPalletSummary.Quantity as CreditQuantity, DespatchPalletSummary.Quantity * DespatchPalletSummary.ChargeRate as CreditTotal, " & _
                " 0 as AlreadyCredited" & _
                " FROM PalletType" & _
                " INNER JOIN DespatchPalletSummary ON PalletType.PalletTypeID = DespatchPalletSummary.PalletTypeID" & _
                " INNER JOIN CreditNote ON DespatchPalletSummary.CreditNoteID = CreditNote.CreditNoteID"

            Dim whereFilterParameters As New Generic.List(Of Torvovia.Interfaces.IFilterParameter)
            whereFilterParameters.Add(New FilterParameter("DespatchPalletSummary", DespatchPalletSummary.DISPLAY_FIELDNAME, DbType.Int32, DespatchID))
            whereFilterParameters.Add(New FilterParameter("Credit", DbType.Int32, 1))
            ' OrderLineID is given without a table name, so it matches whichever joined table has
            ' that column.
            whereFilterParameters.Add(New FilterParameter("OrderLineID", DbType.Int32, OrderLineID))
            ' Both the summary line and its credit note must have DeletedDate >= Now, so only live
            ' credits are shown.
            whereFilterParameters.Add(New FilterParameter(TABLE_NAME, "DeletedDate", DbType.DateTime, Now, ">="))
            whereFilterParameters.Add(New FilterParameter("CreditNote", "DeletedDate", DbType.DateTime, Now, ">=", "CreditNoteDelete"))

            Dim sWhere = Data.CreateWhereFromArrayList(whereFilterParameters)

            Using myDbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, whereFilterParameters, sSQL, sWhere, "")
                Dim dsPallets As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)

                Dim plts As List(Of DespatchPalletSummary)
                ' Despatched lines come from the live rows of this despatch, those with
                ' DeletedDate >= Now.
                plts = Me.ListAsDespatchPalletSummarysByDespatchId(DespatchID, Now)
                Dim dvPallets As New DataView(dsPallets)
                For Each pallet As DespatchPalletSummary In plts
                    If pallet.Credit = False Then ' no credit allowed (will always exist due to joins to CreditNote)
                        ' Looks for a credit row of the same pallet type; the view filters the
                        ' table's own rows, so edits through it change the table.
                        dvPallets.RowFilter = String.Format("PalletTypeID = {0}", pallet.PalletTypeId)
                        If dvPallets.Count = 0 Then
                            'get and credit qty from purchases
                            Dim newRow As DataRow = dsPallets.NewRow
                            ' -1 marks a row that exists only in this table and has no stored
                            ' summary line.
                            newRow.Item("DespatchPalletSummaryID") = -1
                            newRow.Item(DISPLAY_FIELDNAME) = DespatchID
                            newRow.Item("PalletTypeID") = pallet.PalletTypeId
                            ' Reading PalletType may open the record from the database; if that
                            ' fails the exception ends the method and Nothing is returned.
                            newRow.Item("PalletTypeCode") = pallet.PalletType.PalletTypeCode
                            newRow.Item("Quantity") = pallet.Quantity
                            newRow.Item("ChargeRate") = pallet.ChargeRate
                            newRow.Item("ChargeTotal") = pallet.Quantity * pallet.ChargeRate
                            ' Nothing has been credited on this order line yet, so the credit
                            ' columns start at zero.
                            newRow.Item("CreditQuantity") = 0
                            newRow.Item("CreditTotal") = 0
                            newRow.Item("AlreadyCredited") = CalculateAlreadyCredited(DespatchID, OrderLineID, pallet.PalletTypeId)
                            dsPallets.Rows.Add(newRow)
                        Else
                            'update the despatched qty
                            dvPallets(0).Item("Quantity") = pallet.Quantity
                            ' Example: despatched 10 at 2.00 over a credit row of 3 gives Quantity
                            ' 10 and ChargeTotal 20, while CreditQuantity stays 3.
                            dvPallets(0).Item("ChargeTotal") = pallet.Quantity * pallet.ChargeRate
                            dvPallets(0).Item("AlreadyCredited") = CalculateAlreadyCredited(DespatchID, OrderLineID, pallet.PalletTypeId)
                        End If
                    End If
                Next
                Return dsPallets
            End Using
        Catch ex As Exception
            ' Callers receive Nothing for any failure and no error detail.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sums the quantities of live credit lines on live credit notes for this despatch and
    ''' pallet type, excluding the given order line. ISNULL turns an empty sum into 0. Any
    ''' exception is passed on to the caller.
    ''' </summary>
    Private Function CalculateAlreadyCredited(ByVal despatchIdValue As Integer, ByVal orderLineIdValue As Integer, ByVal palletTypeIdValue As Integer) As Integer
        Try
            Dim nQty As Integer = 0
            Dim sSQL As String = "SELECT ISNull(SUM(DespatchPalletSummary.Quantity),0) as Quantity FROM DespatchPalletSummary " & _
                " INNER JOIN CreditNote ON DespatchPalletSummary.CreditNoteID = CreditNote.CreditNoteID"

            Dim whereFilterParameters As New Generic.List(Of Torvovia.Interfaces.IFilterParameter)
            whereFilterParameters.Add(New FilterParameter("DespatchPalletSummary", DespatchPalletSummary.DISPLAY_FIELDNAME, DbType.Int32, despatchIdValue))
            ' The given order line is left out, so the sum shows what other order lines have
            ' already credited.
            whereFilterParameters.Add(New FilterParameter("orderLineID", DbType.Int32, orderLineIdValue, "<>"))
            whereFilterParameters.Add(New FilterParameter("palletTypeID", DbType.Int32, palletTypeIdValue))
            whereFilterParameters.Add(New FilterParameter("Credit", DbType.Int32, 1))
            whereFilterParameters.Add(New FilterParameter(TABLE_NAME, "DeletedDate", DbType.DateTime, Now, ">="))
            whereFilterParameters.Add(New FilterParameter("CreditNote", "DeletedDate", DbType.DateTime, Now, ">=", "CreditNoteDelete"))

            Dim sWhere = Data.CreateWhereFromArrayList(whereFilterParameters)

            Using myDbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, whereFilterParameters, sSQL, sWhere, "")
                Dim dsPallets As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                If dsPallets.Rows.Count > 0 Then
                    nQty = dsPallets.Rows(0).Item("Quantity")
                End If
            End Using
            Return nQty
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sums Quantity over every row of the despatch with no DeletedDate condition, so soft-deleted
    ''' rows are counted too.
    ''' </summary>
    Function GetPalletQtyForDespatch(ByVal nDespatchID As Integer) As Integer
        Dim sSQL As String = "Select Sum(" & DespatchPalletSummary.FieldNames.Quantity & ") AS " & DespatchPalletSummary.FieldNames.Quantity & " from DespatchPalletSummary"

        Dim whereFilterParameters As New Generic.List(Of Torvovia.Interfaces.IFilterParameter)
        whereFilterParameters.Add(New FilterParameter(DISPLAY_FIELDNAME, DbType.Int32, nDespatchID, "="))

        Dim sWhere = Data.CreateWhereFromArrayList(whereFilterParameters)
        Try
            Using myDbCommand As DbCommand = Data.CreateCommand(mSysArgs, mDbTransaction, whereFilterParameters, sSQL, sWhere, "")
                Dim dsPallets As DataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                If dsPallets.Rows.Count > 0 Then
                    ' SUM over no rows still returns one row whose value is NULL, and NzInt reads
                    ' that column.
                    Return dsPallets.Rows(0).NzInt(DespatchPalletSummary.FieldNames.Quantity)
                Else
                    Return 0
                End If
            End Using
        Catch ex As Exception
            ' Only the message is rethrown; the original exception type and stack are not kept.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Adds palletQty to the (despatch, pallet type) summary row, creating the row when it cannot
    ''' be opened and deleting it once the quantity reaches 0 or less, then adjusts packaging
    ''' inventory when tracking is on. A transaction is opened here only when the caller gives none,
    ''' and only that one is committed or rolled back here.
    ''' </summary>
    Public Shared Function UpdatePalletSummary(ByVal sysArgs As ISystemArguments, ByVal palletTypeId As Integer,
                                       ByVal despatchId As Integer, palletQty As Integer, facilityId As Integer, Optional ByVal trans As DbTransaction = Nothing) As IMethodResult
        Dim newTran As Boolean = (trans Is Nothing)
        Dim cnn As DbConnection = Nothing
        Dim res As IMethodResult
        Dim despatchRef As String = ""

        Try
            ' With its own transaction the method also starts the object-event cache, which is
            ' then committed or dropped with the transaction.
            If newTran Then
                cnn = sysArgs.Db.CreateConnection
                cnn.Open()
                trans = cnn.BeginTransaction
                sysArgs.ObjectEvents.CacheStart()
            End If

            Dim dps As New BusinessObjects.DespatchPalletSummary(sysArgs, trans)
            Dim filterArgs As New DespatchPalletSummary.FilterArguments
            With filterArgs
                .DespatchId = despatchId
                .PalletTypeId = palletTypeId
            End With
            ' The filter keeps its default DeletedDate parameter alongside the two keys.
            res = dps.OpenRecordByFilterArguments(filterArgs)
            If res.Result <> IMethodResult.MethodResultStatus.OK Then
                'make new record
                dps.AddNew()
                dps.DespatchId = despatchId
                dps.PalletTypeId = palletTypeId
                dps.Quantity = 0
                dps.QuantityCharged = 0
                dps.QuantityReturned = 0
                ' A new row's charge rate comes from the packaging material linked to the pallet
                ' type; reading PalletType here opens it within the same transaction.
                dps.ChargeRate = dps.PalletType.PackagingMaterial.CostPerItem
            End If

            'update
            dps.Quantity += palletQty
            ' palletQty may be negative; for example an existing 5 plus -5 saves 0, and the row is
            ' then deleted below.
            res = dps.SaveRecord()
            If res.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New Exception(res.ErrorMessage)
            End If
            ' The despatch reference is read before any delete, for use as the reference of the
            ' inventory adjustment.
            despatchRef = dps.Despatch.DespatchRef
            'delete if zero
            If dps.Quantity <= 0 Then
                ' EnforceDelete makes DeleteRecord remove the row even when it is already
                ' soft-deleted.
                dps.EnforceDelete = True
                res = dps.DeleteRecord(dps.ID)
            End If
            ' When no delete ran, res still holds the successful save result, so this check
            ' passes.
            If res.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New Exception(res.ErrorMessage)
            End If

            ' The inventory decrement uses the same transaction, so it commits or rolls back
            ' together with the summary change.
            If Registry.AppReg(sysArgs).TrackPackagingUsage Then
                res = PackagingInventoryAdjustmentHelper.AdjustPackagingMaterialInventory(sysArgs,
                                           PackagingInventoryAdjustmentHelper.AdjustmentType.Decrement,
                                           palletQty, facilityId, DorleZaConstants.TransTypeIndex.CreditNote,
                                           False, trans, despatchRef, dps.PalletType.PackagingMaterialId, Nothing, -1, "", -1)
                If res.Result <> IMethodResult.MethodResultStatus.OK Then
                    Throw New Exception(res.ErrorMessage)
                End If
            End If

            ' A caller's transaction is left open for the caller to commit.
            If newTran Then
                trans.Commit()
                sysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            ' Rollback and cache drop happen only for a transaction opened here; errors in a
            ' caller's transaction are returned as DatabaseError without rollback.
            If trans IsNot Nothing Then
                If newTran Then
                    trans.Rollback()
                    sysArgs.ObjectEvents.CacheDrop()
                End If
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.DatabaseError, ex.Message)
        Finally
            ' The connection is closed only when it was opened here.
            If cnn IsNot Nothing Then
                If newTran Then
                    cnn.Close()
                End If
            End If
        End Try
    End Function

    Public Function GetSummaryByDespatch(despatchId As Integer) As DataTable
        Dim sSQL As String = ""
        ' Totals Quantity per pallet type for one despatch; the inner join leaves out rows with no
        ' pallet type.
        Dim sFetchListSQL = "SELECT PalletType.PalletTypeCode, PalletType.PalletTypeDescription, SUM(DespatchPalletSummary.Quantity) AS Quantity
            FROM DespatchPalletSummary INNER JOIN
            PalletType ON DespatchPalletSummary.PalletTypeID = PalletType.PalletTypeID"
        ' The empty sSQL fills the ORDER BY position, so only grouping is applied and row order is
        ' left to the database.
        Dim sGroupBy As String = "GROUP BY PalletType.PalletTypeCode, PalletType.PalletTypeDescription"

        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DespatchId = despatchId
        ' The filter keeps its default DeletedDate parameter, so the totals depend on it as well
        ' as on the despatch.
        Dim sWhere = Data.CreateWhereFromArrayList(CType(filterArgs, IFilterArguments))
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, CType(filterArgs, IFilterArguments), sFetchListSQL, sWhere, sSQL, sGroupBy)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
    End Function

    ''' <summary>
    ''' Lists each line of the despatch with pallet code, description, quantity and charge rate,
    ''' ordered by pallet code; it goes through the combo-list overload because that one takes
    ''' custom SQL.
    ''' </summary>
    Public Function GetSummaryWithCostByDespatchId(ByVal despatchId As Integer) As DataTable
        Dim filterArgs As New DespatchPalletSummary.FilterArguments
        filterArgs.DespatchId = despatchId
        Dim sGroupBySql = ""

        Dim sFetchListSQL = "SELECT  [dbo].[PalletType].PalletTypeCode, [dbo].[PalletType].PalletTypeDescription, [dbo].[DespatchPalletSummary].Quantity, [dbo].[DespatchPalletSummary].ChargeRate FROM [dbo].[DespatchPalletSummary] INNER JOIN dbo.PalletType ON DespatchPalletSummary.PalletTypeID = PalletType.PalletTypeID"
        Dim sOrderBySql = " ORDER BY dbo.PalletType.PalletTypeCode ASC"

        Dim sWhere = Data.CreateWhereFromArrayList(CType(filterArgs, IFilterArguments))
        Return FetchListForComboControl(CType(filterArgs, IFilterArguments), sFetchListSQL, sWhere, sOrderBySql, sGroupBySql)
    End Function

End Class
