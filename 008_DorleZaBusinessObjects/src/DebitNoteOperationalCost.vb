' Reads, validates, saves, deletes and lists rows of the DebitNoteOperationalCost table. The
' current record lives in one DataRow whose columns mDataTableInit defines and whose values the
' typed properties read and write. Most save, delete and fetch methods branch on
' mSysArgs.ClientType: web-service clients hand the work to DalvaVanProvider, while other clients
' run parameterised SQL through Torvovia.Core.Data inside mDbTransaction. A local save runs
' ValidateRecord, ValidateRecordUsingDatabase, the insert or update, audit, AcceptChanges,
' broadcast and the pallet-line queue, in that order. OldId, mbIsNew and ConcurTimeStamp carry
' state from opening a record to saving it, and the nested FilterArguments class builds the
' filters for every lookup and list.
Imports System.Runtime.Serialization
Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.Structures
Imports Torvovia.CoolstoreMap
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Business object for one operational cost line on a debit note, held in a single DataRow,
''' mDataRow. Local saves use optimistic concurrency on ConcurTimeStamp and enforce uniqueness on
''' DebitNoteId, SundryCostTypeId, Rate and GlCode. After each local save and delete they queue a
''' recalculation of the debit note's pallet lines. Web-service clients go through DalvaVanProvider
''' instead of the local SQL paths.
''' </summary>
<DataContract()>
Public Class DebitNoteOperationalCost
    Inherits BaseBusinessClass
    Implements ICharacteristicParent


    'RS_SKIP_CODEGEN
    Public Const DISPLAY_FIELDNAME = "GLCode" 'RS_SKIP_CODEGEN
    ''' <summary>
    ''' Assigned to ClassNameAsWords in NewCommon, so this is the wording shown in the DeleteRecord
    ''' warning and in the 'Unable to open ... record' error from GetBusinessObject.
    ''' </summary>
    Public Const ClassNameToText = "Debit Note Operational Cost" 'RS_SKIP_CODEGEN
    ''' <summary>
    ''' Bracketed, schema-qualified table name. It is both the TableName result and the table key
    ''' that every FilterArguments property passes to SetFilter, so the SQL strings here that spell
    ''' the table out by hand must name the same table.
    ''' </summary>
    Public Const TABLE_NAME = "[dbo].[DebitNoteOperationalCost]" 'RS_SKIP_CODEGEN

    ''' <summary>
    ''' Public switch read only by ValidateRecord. When True, a Quantity of 0 is accepted; otherwise
    ''' it adds the 'Quantity must be specified.' error. AddNew does not reset it, so it stays in
    ''' force for every later save on this instance.
    ''' </summary>
    Public SkipZeroQuantityValidation As Boolean

    'RS_START_CodeGenRegion-ForeignKey
    Private _debitNote As DebitNote
    ''' <summary>
    ''' Cached related objects for DebitNote, SundryCostType and Vendor. Each is created on first
    ''' access and reopened only when its ID no longer matches the matching foreign-key column, so
    ''' repeated reads cost one database read per key change.
    ''' </summary>
    Private _sundryCostType As SundryCostType
    Private _vendor As Vendor
    'RS_END_CodeGenRegion-ForeignKey
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added under the ConcurTimeStamp key by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' returns False, so a stale edit is reported as a validation error before any UPDATE runs.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Two-column id and GLCode list that ListAsDataTable passes to Data.CreateCommand, together
    ''' with LIST_SQL_ORDER_BY and the filter's WHERE text, when OptionalStringArgument is empty.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT DebitNoteOperationalCostId, GLCode As [GLCode] FROM [dbo].[DebitNoteOperationalCost]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY GLCode"

#Region "Public Properties - Foreign Keys"

#End Region
#Region "Methods"
#Region "Create FilterArguments"
    ''' <summary>
    ''' Gives base-class code a filter of this class's own FilterArguments type, whose constructor
    ''' already adds the default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New DebitNoteOperationalCost.FilterArguments()
    End Function
#End Region
#End Region

    ''' <summary>
    ''' Maps a property reached by reflection to its database column for filter expressions. Each
    ''' mapped name equals its column except ID, which becomes DebitNoteOperationalCostId, and
    ''' GlCode, which becomes GLCode through DISPLAY_FIELDNAME. Any other member, such as the
    ''' DebitNote or Vendor navigation properties, raises NotSupportedException instead of returning
    ''' a name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim sName As String = m.Name
        Select Case sName
            Case "ID" : Return "DebitNoteOperationalCostId"
            'RS_START_CodeGenRegion-DBFieldNames
            Case "DebitNoteId" : Return "DebitNoteId"
            Case "SundryCostTypeId" : Return "SundryCostTypeId"
            Case "Quantity" : Return "Quantity"
            Case "Rate" : Return "Rate"
            Case "GstApplicable" : Return "GstApplicable"
            Case "VendorId" : Return "VendorId"
            Case "Comment" : Return "Comment"
            Case "InvoiceNumber" : Return "InvoiceNumber"
            Case "InvoiceDate" : Return "InvoiceDate"
            Case "Paid" : Return "Paid"
            Case "Reference" : Return "Reference"
            Case "VendorRate" : Return "VendorRate"
            Case "Exported" : Return "Exported"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case "CreditToCustomer" : Return "CreditToCustomer"
            Case "InternalDebit" : Return "InternalDebit"
            Case "GlCode" : Return DISPLAY_FIELDNAME
            Case "ChargeToCustomer" : Return "ChargeToCustomer"
            'RS_END_CodeGenRegion-DBFieldNames
            Case Else : Throw New NotSupportedException("Using the property '" & sName & "' in filter expressions is not supported.")
        End Select
    End Function

#Region "Private Member Variables"
#End Region
#Region "Methods - Public"

#Region "Properties"
#Region "Class Properties - Required"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

#End Region
#Region "Class Properties - Overrides"
#Region "Methods - Public - Generic"

    'RS_FIX_CRT_SOLUTION
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Joins the debit note's description, the sundry cost type's description, Rate and GlCode with
    ''' ', '. Reading DebitNote and SundryCostType may open those records, and either throws
    ''' ApplicationException if its open fails, so ToString can throw too. Example: descriptions
    ''' 'DN-100' and 'Cartage', Rate 12.5 and GlCode '4100' give 'DN-100, Cartage, 12.5, 4100'.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim stb As New System.Text.StringBuilder
            ' A separator is written only once the builder already holds text, so an empty leading
            ' part leaves no comma in front. Rate is appended in the current culture's decimal
            ' format.
            If stb.Length > 0 Then stb.Append(", ")
            stb.Append(DebitNote.UniqueDescription)
            If stb.Length > 0 Then stb.Append(", ")
            stb.Append(SundryCostType.UniqueDescription)
            If stb.Length > 0 Then stb.Append(", ")
            stb.Append(Rate)
            If stb.Length > 0 Then stb.Append(", ")
            stb.Append(GlCode)
            Return stb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Names the GLCode column as the member used for find operations, the same column as
    ''' DisplayMember.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#End Region
#Region "Methods - Public - SQL Specific"
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "DebitNoteOperationalCostId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "DebitNoteOperationalCostId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

#End Region
#Region "Methods - Public - Data Properties"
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

#End Region
#End Region
#Region "Methods - Public - Class Properties"
    ''' <summary>
    ''' Reads and writes the identity column directly. A DBNull key reads as 0, which is also the
    ''' column default for a new row. Assigning Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("DebitNoteOperationalCostId")) Then ID = 0 Else ID = mDataRow("DebitNoteOperationalCostId")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then mDataRow("DebitNoteOperationalCostId") = System.DBNull.Value Else mDataRow("DebitNoteOperationalCostId") = value
        End Set
    End Property

    'RS_START_CodeGenRegion-DBFields

#Region "REPEATING"
    <DisplayName("Debit Note")>
    <RadPropertyKey(TABLE_NAME, "DebitNoteId")>
    <Required(ErrorMessage:="Debit Note is required")>
    <UIHint("DDLDebitNotes")>
    <RadListFilter(True, 0)>
    Public Property DebitNoteId As Integer
        Get
            Return CInt(mDataRow("DebitNoteId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("DebitNoteId") = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the debit note named by DebitNoteId and reuses it while the key stays the same.
    ''' The cache first receives AddNew so that its ID can be compared. When the key is -1 a blank
    ''' debit note is returned without a database read; otherwise OpenRecord loads it.
    ''' </summary>
    Public ReadOnly Property DebitNote As DebitNote
        Get
            If _debitNote Is Nothing Then
                _debitNote = New DebitNote(mSysArgs, mDbTransaction)
                _debitNote.AddNew()
            End If
            With _debitNote
                If CInt(.ID) <> Me.DebitNoteId Then
                    ' -1 is the sentinel for no related record; it yields a blank object instead
                    ' of an OpenRecord call.
                    If Me.DebitNoteId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.DebitNoteId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next access starts
                            ' again with a fresh object instead of reusing one whose open failed.
                            _debitNote = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If

                End If
            End With
            Return _debitNote
        End Get
    End Property

#End Region
#Region "REPEATING"
    <DisplayName("Sundry Cost Type")>
    <RadPropertyKey(TABLE_NAME, "SundryCostTypeId")>
    <Required(ErrorMessage:="Sundry Cost Type is required")>
    <UIHint("DDLSundryCostTypes")>
    <RadListFilter(True, 0)>
    Public Property SundryCostTypeId As Integer
        Get
            Return CInt(mDataRow("SundryCostTypeId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("SundryCostTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern as DebitNote. SundryCostTypeId defaults to -1 in mDataTableInit, so on a
    ''' fresh row this property returns a blank object without querying.
    ''' </summary>
    Public ReadOnly Property SundryCostType As SundryCostType
        Get
            If _sundryCostType Is Nothing Then
                _sundryCostType = New SundryCostType(mSysArgs, mDbTransaction)
                _sundryCostType.AddNew()
            End If
            With _sundryCostType
                If CInt(.ID) <> Me.SundryCostTypeId Then
                    If Me.SundryCostTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.SundryCostTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _sundryCostType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If

                End If
            End With
            Return _sundryCostType
        End Get
    End Property

#End Region
#Region "REPEATING"
    <DisplayName("Quantity")>
    <RadPropertyKey(TABLE_NAME, "Quantity")>
    <StringLength(12)>
    Public Property Quantity As Decimal
        Get
            Return CDec(mDataRow("Quantity"))
        End Get
        Set(ByVal value As Decimal)
            mDataRow("Quantity") = value
        End Set
    End Property


#End Region
#Region "REPEATING"
    <DisplayName("Rate")>
    <RadPropertyKey(TABLE_NAME, "Rate")>
    <StringLength(12)>
    <Required(ErrorMessage:="Rate is required")>
    Public Property Rate As Decimal
        Get
            Return CDec(mDataRow("Rate"))
        End Get
        Set(ByVal value As Decimal)
            mDataRow("Rate") = value
        End Set
    End Property


#End Region
#Region "REPEATING"
    <DisplayName("Gst Applicable")>
    <RadPropertyKey(TABLE_NAME, "GstApplicable")>
    <UIHint("CheckBox")>
    Public Property GstApplicable As Boolean
        Get
            Return CBool(mDataRow("GstApplicable"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("GstApplicable") = value
        End Set
    End Property


#End Region
#Region "REPEATING"
    <DisplayName("Vendor")>
    <RadPropertyKey(TABLE_NAME, "VendorId")>
    <Required(ErrorMessage:="Vendor is required")>
    <UIHint("DDLVendors")>
    <RadListFilter(True, 0)>
    Public Property VendorId As Integer
        Get
            Return CInt(mDataRow("VendorId"))
        End Get
        Set(ByVal value As Integer)
            mDataRow("VendorId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern again, keyed on VendorId. Its column default is also -1, so a new cost
    ''' line gives a blank vendor until VendorId is set.
    ''' </summary>
    Public ReadOnly Property Vendor As Vendor
        Get
            If _vendor Is Nothing Then
                _vendor = New Vendor(mSysArgs, mDbTransaction)
                _vendor.AddNew()
            End If
            With _vendor
                If CInt(.ID) <> Me.VendorId Then
                    If Me.VendorId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.VendorId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _vendor = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If

                End If
            End With
            Return _vendor
        End Get
    End Property

#End Region
#Region "REPEATING"
    <DisplayName("Comment")>
    <RadPropertyKey(TABLE_NAME, "Comment")>
    <StringLength(50)>
    Public Property Comment As String
        Get
            Return CStr(mDataRow("Comment"))
        End Get
        Set(ByVal value As String)
            ' Trim removes leading and trailing spaces before storing, and VB's Trim turns Nothing
            ' into an empty string, so this setter never stores Nothing. The InvoiceNumber,
            ' Reference and GlCode setters follow the same rule.
            mDataRow("Comment") = Trim(value)
        End Set
    End Property


#End Region
#Region "REPEATING"
    <DisplayName("Invoice Number")>
    <RadPropertyKey(TABLE_NAME, "InvoiceNumber")>
    <StringLength(50)>
    Public Property InvoiceNumber As String
        Get
            Return CStr(mDataRow("InvoiceNumber"))
        End Get
        Set(ByVal value As String)
            mDataRow("InvoiceNumber") = Trim(value)
        End Set
    End Property


#End Region
#Region "REPEATING"
    <DisplayName("Invoice Date")>
    <RadPropertyKey(TABLE_NAME, "InvoiceDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property InvoiceDate As Date
        Get
            Return CDate(mDataRow("InvoiceDate"))
        End Get
        Set(ByVal value As Date)
            mDataRow("InvoiceDate") = value
        End Set
    End Property


#End Region
#Region "REPEATING"
    <DisplayName("Paid")>
    <RadPropertyKey(TABLE_NAME, "Paid")>
    <UIHint("CheckBox")>
    Public Property Paid As Boolean
        Get
            Return CBool(mDataRow("Paid"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("Paid") = value
        End Set
    End Property


#End Region
#Region "REPEATING"
    <DisplayName("Reference")>
    <RadPropertyKey(TABLE_NAME, "Reference")>
    <StringLength(50)>
    Public Property Reference As String
        Get
            Return CStr(mDataRow("Reference"))
        End Get
        Set(ByVal value As String)
            mDataRow("Reference") = Trim(value)
        End Set
    End Property


#End Region
#Region "REPEATING"
    <DisplayName("Vendor Rate")>
    <RadPropertyKey(TABLE_NAME, "VendorRate")>
    <StringLength(12)>
    Public Property VendorRate As Decimal
        Get
            Return CDec(mDataRow("VendorRate"))
        End Get
        Set(ByVal value As Decimal)
            mDataRow("VendorRate") = value
        End Set
    End Property


#End Region
#Region "REPEATING"
    <DisplayName("Exported")>
    <RadPropertyKey(TABLE_NAME, "Exported")>
    <UIHint("CheckBox")>
    Public Property Exported As Boolean
        Get
            Return CBool(mDataRow("Exported"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("Exported") = value
        End Set
    End Property


#End Region
#Region "REPEATING"
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Overloads Property DeletedDate As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' Date's default value (Nothing) is stored as EmptyDateValue, the same value
            ' mDataTableInit and AddNew use for an undeleted row, so clearing the date marks the
            ' record active again.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            ' Keeps RecordIsDeleted in step with the stored date: any value other than
            ' EmptyDateValue marks the record deleted. Example: setting a real date flags it
            ' deleted; setting Nothing stores EmptyDateValue and clears the flag.
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property


#End Region
#Region "REPEATING"
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' Read-only here and absent from the INSERT and UPDATE column lists, so the Date.Now
            ' that AddNew writes is not sent by this class. A DBNull column reads as Date's
            ' default value.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing Else Return CDate(mDataRow("CreatedDateTime"))
        End Get
    End Property


#End Region
#Region "REPEATING"
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Returns Nothing for DBNull, so IsTimeStampCurrent and callers see a missing stamp as
            ' Nothing rather than as a DBNull object. After a save it holds the value read back
            ' through the @ConcurTimeStamp parameter.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing Else Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property


#End Region
#Region "REPEATING"
    <DisplayName("Credit To Customer")>
    <RadPropertyKey(TABLE_NAME, "CreditToCustomer")>
    <UIHint("CheckBox")>
    Public Property CreditToCustomer As Boolean
        Get
            Return CBool(mDataRow("CreditToCustomer"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("CreditToCustomer") = value
        End Set
    End Property


#End Region
#Region "REPEATING"
    <DisplayName("Internal Debit")>
    <RadPropertyKey(TABLE_NAME, "InternalDebit")>
    <UIHint("CheckBox")>
    Public Property InternalDebit As Boolean
        Get
            Return CBool(mDataRow("InternalDebit"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("InternalDebit") = value
        End Set
    End Property


#End Region
#Region "REPEATING"
    <DisplayName("GLCode")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <StringLength(50)>
    Public Property GlCode As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal value As String)
            ' Writes through DISPLAY_FIELDNAME, so the property is named GlCode while the DataRow
            ' column and SQL column are GLCode.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property


#End Region
#Region "REPEATING"
    <DisplayName("Charge To Customer")>
    <RadPropertyKey(TABLE_NAME, "ChargeToCustomer")>
    <UIHint("CheckBox")>
    Public Property ChargeToCustomer As Boolean
        Get
            Return CBool(mDataRow("ChargeToCustomer"))
        End Get
        Set(ByVal value As Boolean)
            mDataRow("ChargeToCustomer") = value
        End Set
    End Property


#End Region
    'RS_END_CodeGenRegion-DBFields
#End Region
#End Region
#Region "Methods - Public - Class Functions"
    ''' <summary>
    ''' Starts a new record by replacing mDataRow with a defaulted row, which drops any previous
    ''' record's values on this instance. The cached related objects are kept; the foreign-key
    ''' properties reopen them when their ID no longer matches.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' CreateDataRow supplies the defaults from mDataTableInit: ID 0, DebitNoteId 0,
        ' SundryCostTypeId and VendorId -1, and empty strings or False in most other columns.
        mDataRow = Me.CreateDataRow
        'RS_START_CodeGenRegion-DateTimeFields
        mDataRow("CreatedDateTime") = Date.Now
        'RS_END_CodeGenRegion-DateTimeFields
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
        'RS_START_CodeGenRegion-ForeignKey
        'RS_END_CodeGenRegion-ForeignKey
    End Sub
    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Every field value stays, DeletedDate and
    ''' ConcurTimeStamp included, but ID and OldId go to 0 and mbIsNew is set, so the next
    ''' SaveRecord takes the INSERT path. Unless DebitNoteId, SundryCostTypeId, Rate or GlCode is
    ''' changed first, the duplicate check finds the original row and the save fails.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("DebitNoteOperationalCostId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' DBNull means no key, so it answers False without a query. Any other value goes through
        ' CInt and is matched on DebitNoteOperationalCostId after ClearFilterParameters.
        If IsDBNull(value) Then Return False
        Dim filterArgs = New DebitNoteOperationalCost.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Takes a freshly defaulted row from a throwaway instance's table and hands it, with the 21
    ''' column names, to the base InitDataRow overload that prepares the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim bo As New DebitNoteOperationalCost(Me.mSysArgs, Me.mDbTransaction)
        Dim datRow As DataRow = bo.mDataTable.NewRow
        InitDataRow(dataRow, datRow, DebitNoteOperationalCost.FieldNames.ToArray())
    End Sub
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return DebitNoteOperationalCost.FieldNames.ToArray()
    End Function
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0 in VB, so both Nothing and 0 return a Warning without querying, and a
        ' non-numeric value makes CInt throw.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
        Dim filterArgs = New DebitNoteOperationalCost.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            ' ClearFilterParameters runs on the fresh filter before the key is set. The
            ' single-record lookups here follow this sequence, while ValidateRecordUsingDatabase
            ' and the list helpers leave the constructor's parameters in place.
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    'RS_START_CodeGenRegion-KeyedFields
    Public Function OpenRecordByDebitNoteIdSundryCostTypeIdRateGlCode(ByVal debitNoteId As Integer, sundryCostTypeId As Integer, rate As Decimal, glCode As String) As IMethodResult
        ' Looks up a record by the four fields that ValidateRecordUsingDatabase and
        ' FetchListTestUnique treat as the unique key.
        Dim filterArgs = New DebitNoteOperationalCost.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .DebitNoteId = debitNoteId

            .SundryCostTypeId = sundryCostTypeId
            .Rate = rate
            .GlCode = glCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function
    ''' <summary>
    ''' Existence test over that same four-field key. Example: debit note 100, sundry cost type 7,
    ''' rate 12.5 and GL code '4100' returns True when a row with exactly those values exists.
    ''' </summary>
    Public Function RecordExistsForDebitNoteIdSundryCostTypeIdRateGlCode(ByVal debitNoteId As Integer, sundryCostTypeId As Integer, rate As Decimal, glCode As String) As Boolean
        Dim filterArgs = New DebitNoteOperationalCost.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .DebitNoteId = debitNoteId

            .SundryCostTypeId = sundryCostTypeId
            .Rate = rate
            .GlCode = glCode
        End With
        Return RecordExists(filterArgs)
    End Function

    'RS_END_CodeGenRegion-KeyedFields
#Region "Methods - Public - Save"
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Local path: validate in memory and against the database, skip the write when nothing
    ''' changed, then run one INSERT or UPDATE batch that also returns the identity and the new
    ''' timestamp. Success is returned only after audit, AcceptChanges, the optional broadcast and
    ''' the pallet-line queue have all run. Validation errors come back together as one MethodResult
    ''' carrying the error list.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        Dim result As IMethodResult = New MethodResult()
        Dim errs As List(Of IValidateRecordResult)
        ' The broadcast action is fixed before saving, because mbIsNew is set to False at the end
        ' of a successful insert.
        If mbIsNew Then zalbeRexAction = IObjectEvents.zalbeRexAction.Create Else zalbeRexAction = IObjectEvents.zalbeRexAction.Modified
        Select Case mSysArgs.ClientType
            ' Web-service clients hand the whole object to DalvaVanProvider. They skip local
            ' validation, the timestamp check and the recalculation queue here. Events are
            ' broadcast only when the provider reports success.
            Case ISystemArguments.ClientTypeIndex.WinClientConnectedToWebServiceDirect, ISystemArguments.ClientTypeIndex.WinClientConnectedToWebServiceViaProxy
                Dim saveResult As New MethodResult
                If (mSysArgs.DalvaVanProvider.SaveRecordData(DirectCast(Me, IDataObject), saveResult.ErrorMessage)) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction, Me.ID)
                    saveResult.Result() = IMethodResult.MethodResultStatus.Success
                Else
                    saveResult.Result = IMethodResult.MethodResultStatus.SystemError
                End If
                Return saveResult
            Case Else
                ' Cleared up front, so only a concurrency miss in this call leaves it True.
                ReOpenRequired = False
                errs = ValidateRecord()
                ' Database checks add to the same list as the in-memory checks, so a caller sees
                ' field, duplicate and timestamp errors together in one result.
                Call ValidateRecordUsingDatabase(errs)
                If errs.Count > 0 Then
                    Return New MethodResult(errs)
                Else
                    ' With no pending row changes, nothing is written, audited, broadcast or
                    ' queued, and Success is returned.
                    If Not HasChanges Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        Try
                            ' The statement is chosen by mbIsNew, and the same flag is passed as
                            ' bIsInsert, so the timestamp parameter's direction matches the
                            ' statement.
                            Dim myCmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                            Dim intRowsAffected As Integer = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                            ' The UPDATE also matches on ConcurTimeStamp, so zero affected rows
                            ' means another save changed the row after this instance read it.
                            ' ReOpenRequired tells the caller to reload before retrying.
                            If intRowsAffected = 0 Then
                                ReOpenRequired = True
                                Return New MethodResult(IMethodResult.MethodResultStatus.RecordHasAlreadyBeenModified)
                            End If
                            If mbIsNew Then
                                ' The new identity comes back in the ReturnId output parameter,
                                ' which the INSERT batch sets from SCOPE_IDENTITY.
                                mDataRow("DebitNoteOperationalCostId") = CInt(mDb.GetParameterValue(myCmd, "ReturnId"))
                            End If
                            If "ConcurTimeStamp".Length > 0 Then
                                ' Storing the returned stamp lets the next update on this instance
                                ' match the row as it now is; keeping the old stamp would make
                                ' that update affect zero rows.
                                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(myCmd, "ConcurTimeStamp")
                            End If
                            ' Audit runs before AcceptChanges, while the DataRow still holds its
                            ' pending changes.
                            SaveRecordAudit(zalbeRexAction)
                            mDataRow.AcceptChanges()

                            ' Broadcast uses Me.ID, which after an insert is already the new
                            ' identity.
                            If broadCastEvents Then Broadcast(zalbeRexAction, Me.ID)

                            ' Queues the owning debit note's pallet lines for recalculation on the
                            ' same transaction. This runs after AcceptChanges inside the Try, so
                            ' if it throws, the caller gets an error result although the row is
                            ' already written and mbIsNew and OldId are not yet updated.
                            Dim stored = New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
                            stored.QueueDebitNotePalletLines(New Integer() {Me.DebitNoteId})

                            ' OldId becomes the key that the next UPDATE targets through @WhereId.
                            OldId = ID
                            mbIsNew = False
                            result.Result = IMethodResult.MethodResultStatus.Success
                        Catch ex As Exception
                            ' Any exception from building the command, executing it or the steps
                            ' after it is returned as a MethodResult instead of rethrown.
                            result = New MethodResult("Error Saving Debit Note Operational Cost", ex)
                        End Try
                        Return result
                    End If
                End If
        End Select
    End Function

    ''' <summary>
    ''' Web-service clients forward the lists to DalvaVanProvider. Locally, both loops stop at the
    ''' first failed create or delete and return that result. Records already created or deleted
    ''' earlier in the loop are not undone here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClientConnectedToWebServiceDirect, ISystemArguments.ClientTypeIndex.WinClientConnectedToWebServiceViaProxy
                Dim saveResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, saveResult.ErrorMessage) Then
                    saveResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    saveResult.Result = IMethodResult.MethodResultStatus.SystemError
                End If
                Return saveResult
            Case Else
                Dim i As Integer
                Dim out_debitNoteOperationalCostId As Integer
                Dim filterArgs As DebitNoteOperationalCost.FilterArguments = Nothing
                ' CInt throws for a non-numeric parent id, before any record is touched.
                Dim intParentId As Integer = CInt(parentId)

                ' Add checked values

                filterArgs = New DebitNoteOperationalCost.FilterArguments()

                With filterArgs
                    For i = 0 To checkedValues.Length - 1
                        out_debitNoteOperationalCostId = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        .DebitNoteId = intParentId
                        ' Each checked value is matched as a SundryCostTypeId under the parent
                        ' debit note, so a link is identified by the DebitNoteId and
                        ' SundryCostTypeId pair.
                        .SundryCostTypeId = out_debitNoteOperationalCostId
                        If Not RecordExists(filterArgs) Then
                            ' AddNew resets this instance's row, so each new link starts from the
                            ' column defaults with only the two ids set. It then goes through the
                            ' full validation in SaveRecord(False), which does not broadcast.
                            AddNew()
                            DebitNoteId = intParentId
                            SundryCostTypeId = out_debitNoteOperationalCostId
                            Dim createResult As IMethodResult = SaveRecord(False)
                            If createResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return createResult
                            End If
                        End If
                    Next

                    ' Remove all unchecked values

                    For i = 0 To unCheckedValues.Length - 1
                        ' Unchecked values are matched the same way, and only pairs that currently
                        ' exist are deleted.
                        out_debitNoteOperationalCostId = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .DebitNoteId = intParentId
                        .SundryCostTypeId = out_debitNoteOperationalCostId
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this instance and stays set after the loop,
                            ' so later deletes through this object also run with it.
                            EnforceDelete = True
                            ' Deletes by filter without broadcasting and with warnings ignored.
                            Dim delResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If delResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return delResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Picks INSERT or UPDATE from mbIsNew, then adds the same field parameters to either
    ''' statement; bIsInsert only decides how the timestamp parameter is bound.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myCmd As System.Data.Common.DbCommand
        If mbIsNew Then
            myCmd = CreateInsertDbCommand(myDb)
        Else
            myCmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myCmd, bIsInsert)
        Return myCmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim myCmd As System.Data.Common.DbCommand
        Dim sb As New System.Text.StringBuilder()
        ' Builds one batch: an INSERT of 18 columns, then a SELECT that copies SCOPE_IDENTITY and
        ' the new row's ConcurTimeStamp into the @ReturnId and @ConcurTimeStamp output parameters.
        ' SCOPE_IDENTITY returns the identity created in this batch's scope, so identities made by
        ' triggers elsewhere do not replace it. The column and value lists must stay in the same
        ' order and match the parameter names added in SaveRecordDbCommandCreateAddParameters.
        sb.Append("INSERT INTO [dbo].[DebitNoteOperationalCost](")
        'RS_START_CodeGenRegion-InsertFields
        sb.Append("DebitNoteId")
        sb.Append(", SundryCostTypeId")
        sb.Append(", Quantity")
        sb.Append(", Rate")
        sb.Append(", GstApplicable")
        sb.Append(", VendorId")
        sb.Append(", Comment")
        sb.Append(", InvoiceNumber")
        sb.Append(", InvoiceDate")
        sb.Append(", Paid")
        sb.Append(", Reference")
        sb.Append(", VendorRate")
        sb.Append(", Exported")
        sb.Append(", DeletedDate")
        sb.Append(", CreditToCustomer")
        sb.Append(", InternalDebit")
        sb.Append(", GLCode")
        sb.Append(", ChargeToCustomer")
        'RS_END_CodeGenRegion-InsertFields
        sb.Append(") VALUES(")
        'RS_START_CodeGenRegion-InsertValues
        sb.Append(" @DebitNoteId")
        sb.Append(", @SundryCostTypeId")
        sb.Append(", @Quantity")
        sb.Append(", @Rate")
        sb.Append(", @GstApplicable")
        sb.Append(", @VendorId")
        sb.Append(", @Comment")
        sb.Append(", @InvoiceNumber")
        sb.Append(", @InvoiceDate")
        sb.Append(", @Paid")
        sb.Append(", @Reference")
        sb.Append(", @VendorRate")
        sb.Append(", @Exported")
        sb.Append(", @DeletedDate")
        sb.Append(", @CreditToCustomer")
        sb.Append(", @InternalDebit")
        sb.Append(", @GLCode")
        sb.Append(", @ChargeToCustomer")
        'RS_END_CodeGenRegion-InsertValues
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DebitNoteOperationalCost] WHERE DebitNoteOperationalCostId= SCOPE_IDENTITY()")
        myCmd = myDb.GetSqlStringCommand(sb.ToString)
        Return myCmd
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE clause matches both the key and
    ''' the stamp the record was read with, and the trailing SELECT returns the key and the new
    ''' stamp through the same output parameters the insert uses.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim myCmd As System.Data.Common.DbCommand

        Dim sb As New System.Text.StringBuilder()
        sb.Append("UPDATE [dbo].[DebitNoteOperationalCost] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE DebitNoteOperationalCostId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[DebitNoteOperationalCost] WHERE DebitNoteOperationalCostId=@WhereId")
        myCmd = myDb.GetSqlStringCommand(sb.ToString)

        ' WhereId is OldId, not the current ID column, so the update targets the row as it was
        ' loaded even if ID was changed in memory.
        myDb.AddInParameter(myCmd, "WhereId", DbType.Int32, OldId)
        Return myCmd
    End Function

    ''' <summary>
    ''' Binds every insertable column by name; the names must match the @ placeholders in the INSERT
    ''' text and in the SET list. Values come from the typed properties, so the string setters have
    ''' already trimmed them.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        'RS_START_CodeGenRegion-AddInParameters
        myDb.AddInParameter(myDbCommand, "DebitNoteId", DbType.Int32, Me.DebitNoteId)
        myDb.AddInParameter(myDbCommand, "SundryCostTypeId", DbType.Int32, Me.SundryCostTypeId)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Me.Quantity)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Me.Rate)
        myDb.AddInParameter(myDbCommand, "GstApplicable", DbType.Boolean, Me.GstApplicable)
        myDb.AddInParameter(myDbCommand, "VendorId", DbType.Int32, Me.VendorId)
        myDb.AddInParameter(myDbCommand, "Comment", DbType.String, Me.Comment)
        myDb.AddInParameter(myDbCommand, "InvoiceNumber", DbType.String, Me.InvoiceNumber)
        myDb.AddInParameter(myDbCommand, "InvoiceDate", DbType.DateTime, Me.InvoiceDate)
        myDb.AddInParameter(myDbCommand, "Paid", DbType.Boolean, Me.Paid)
        myDb.AddInParameter(myDbCommand, "Reference", DbType.String, Me.Reference)
        myDb.AddInParameter(myDbCommand, "VendorRate", DbType.Decimal, Me.VendorRate)
        myDb.AddInParameter(myDbCommand, "Exported", DbType.Boolean, Me.Exported)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, "CreditToCustomer", DbType.Boolean, Me.CreditToCustomer)
        myDb.AddInParameter(myDbCommand, "InternalDebit", DbType.Boolean, Me.InternalDebit)
        ' Named through DISPLAY_FIELDNAME, so the parameter is @GLCode, matching the SQL text.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.GlCode)
        myDb.AddInParameter(myDbCommand, "ChargeToCustomer", DbType.Boolean, Me.ChargeToCustomer)

        'RS_END_CodeGenRegion-AddInParameters
        Dim concurTimestampParam As System.Data.SqlClient.SqlParameter
        ' Added through SqlClient directly so it can be typed as SqlDbType.Binary and given a
        ' direction. The DirectCast throws InvalidCastException if the command is not a
        ' SqlCommand.
        concurTimestampParam = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            ' An insert has no earlier stamp, so the parameter only receives the new value.
            concurTimestampParam.Direction = ParameterDirection.Output
        Else
            ' An update sends the stamp it read, which the WHERE clause compares, and receives the
            ' new stamp back.
            concurTimestampParam.Direction = ParameterDirection.InputOutput
            concurTimestampParam.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is an output on both paths; SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region
#Region "Methods - Public - Delete"

#End Region
#Region "Methods - Public - Validate"

    'RS_FIX_CRT_SOLUTION
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        ' In-memory required-field checks, each adding one error keyed by its property. A value of
        ' 0 fails, but -1, the default for SundryCostTypeId and VendorId, does not. Example: a
        ' fresh row with only VendorId set to 12 gets errors for DebitNoteId, Rate and, unless
        ' SkipZeroQuantityValidation is set, Quantity, while SundryCostTypeId stays -1 and passes.
        Dim errors As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        'RS_START_CodeGenRegion-Validation
        If Me.DebitNoteId = 0 Then errors.Add(New ValidateRecordResult("DebitNoteId", "Debit Note must be specified."))
        If Me.SundryCostTypeId = 0 Then errors.Add(New ValidateRecordResult("SundryCostTypeId", "Sundry Cost Type must be specified."))
        If Me.Rate = 0 Then errors.Add(New ValidateRecordResult("Rate", "Rate must be specified."))
        If Me.VendorId = 0 Then errors.Add(New ValidateRecordResult("VendorId", "Vendor must be specified."))
        If Not SkipZeroQuantityValidation AndAlso Me.Quantity = 0 Then errors.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
        'RS_END_CodeGenRegion-Validation
        Return errors
    End Function

    'RS_FIX_CRT_SOLUTION
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Adds database-backed errors to the list ValidateRecord produced: first a duplicate count
        ' over DebitNoteId, SundryCostTypeId, Rate and GlCode, then the timestamp check, which
        ' runs for every save.
        Dim val As Integer
        ' The duplicate check is skipped only when SkipDbUniquesness is set and the record is new;
        ' an existing record is always checked.
        If Not (SkipDbUniquesness And IsNew) Then
            Dim filterArgs As DebitNoteOperationalCost.FilterArguments = New DebitNoteOperationalCost.FilterArguments()
            'RS_START_CodeGenRegion-Uniqueness
            With filterArgs
                .DebitNoteId = DebitNoteId

                .SundryCostTypeId = SundryCostTypeId
                .Rate = Rate
                .GlCode = GlCode
                ' Excludes this record's own row. For a new record ID is 0, so every row with the
                ' same four values counts. The filter is not cleared first, so the constructor's
                ' default DeletedDate parameter stays part of the count.
                .Id("<>") = CInt(ID)
            End With
            ' COUNT never returns NULL, so val is 0 when no row matches the filter.
            Using dbCmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(DebitNoteOperationalCostId) AS Tally FROM [dbo].[DebitNoteOperationalCost] ")
                val = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCmd, 0)
            End Using
            If val > 0 Then
                errors.Add(New ValidateRecordResult("DebitNoteOperationalCostId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
            'RS_END_CodeGenRegion-Uniqueness
        End If
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

#End Region
#Region "Methods - Protected - ConcurTimeStamp"
    ''' <summary>
    ''' Checks that the stored row still carries the stamp this instance holds, by filtering on
    ''' OldId and ConcurTimeStamp and passing that filter to the base overload. It uses OldId, so it
    ''' checks the same row that the later UPDATE targets.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs = New DebitNoteOperationalCost.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(Me.OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region
#Region "Methods - Public - DeleteRecord"

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' value.Equals(0) is True only for a boxed Integer 0. A Long 0 or the string '0' passes
        ' this check and reaches OpenRecord, which then returns its own Warning, and a Nothing
        ' value throws NullReferenceException here.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & Me.ClassNameAsWords & " & record where DebitNoteOperationalCostId has not been specified.")
        Dim result As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClientConnectedToWebServiceDirect, ISystemArguments.ClientTypeIndex.WinClientConnectedToWebServiceViaProxy
                Dim deleteResult As New MethodResult
                ' Web-service deletes forward ignoreWarnings and this instance's EnforceDelete,
                ' and broadcast only when the provider reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(DirectCast(Me, IDataObject), value, ignoreWarnings, EnforceDelete, deleteResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    deleteResult.Result() = IMethodResult.MethodResultStatus.Success
                Else
                    deleteResult.Result = IMethodResult.MethodResultStatus.SystemError
                End If
                Return deleteResult
            Case Else
                Try
                    ' Opening loads the row into this instance, so the DebitNoteId used for the
                    ' recalculation queue below belongs to the record being deleted.
                    result = OpenRecord(value)
                    ' A record whose DeletedDate is earlier than the server date counts as already
                    ' deleted. Unless EnforceDelete is set, it returns Success without another
                    ' delete. And, not AndAlso, is used, so GetServerDate is called on every local
                    ' delete whose open succeeded.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    ' A failed open is returned as is, so deleting an unknown id reports the
                    ' open's result instead of throwing.
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                    ' True is passed for ignoreWarnings whatever the caller asked, so only an
                    ' error message from DeleteRecordOK stops the delete.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                    ' DeleteChildren has no child records to remove for this class and returns
                    ' Success.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                    ' The debit note's pallet lines are queued before the delete command runs, so
                    ' a failure in the command after this point still leaves the queue call made.
                    Dim stored = New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
                    stored.QueueDebitNotePalletLines(New Integer() {Me.DebitNoteId})

                    'RS_FIX_CRT_SOLUTION
                    Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = CInt(value)
                    End With
                    ' The delete statement comes from the base CreateDeleteDbCommand, filtered to
                    ' this id alone.
                    Using myCmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                        Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCmd)
                    End Using 'RS_SKIP_CODEGEN
                    ' The record is marked deleted in memory only after the command has run; then
                    ' it is audited and optionally broadcast with the deleted id.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict. It is turned into the shared
                    ' foreign-key constraint message instead of the raw SQL text.
                    If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        'RS_FIX_CRT_SOLUTION
                        Return New MethodResult("Error Deleting 'Debit Note Operational Cost' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Pre-delete check that returns Success, a Warning or an error without deleting anything.
    ''' Locally the result starts as Warning and is checked in order: an error message returns it,
    ''' ignoreWarnings returns Success, a warning message returns it, and otherwise it becomes
    ''' Success. This class writes no messages of its own before those checks.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Warning)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClientConnectedToWebServiceDirect, ISystemArguments.ClientTypeIndex.WinClientConnectedToWebServiceViaProxy
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(DirectCast(Me, IDataObject), value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result() = IMethodResult.MethodResultStatus.Success
                Else
                    ' A web-service failure is reported as Warning, not SystemError as on the save
                    ' and delete paths.
                    result.Result = IMethodResult.MethodResultStatus.Warning
                End If
                Return result
            Case Else
                Dim classname As String
                'RS_START_CodeGenRegion-BeforeDeleteMessage
                'RS_START_NOTE
                'RS_END_CodeGenRegion-BeforeDeleteMessage
                'RS_END_NOTE
                classname = Me.ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then Return result
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                If Len(result.WarningMessage) > 0 Then Return result
                result.Result() = IMethodResult.MethodResultStatus.Success
                Return result
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Passes a new instance built from mSysArgs alone, without mDbTransaction, to the base
        ' overload that deletes each id.
        Return DeleteRecordsByIds(New DebitNoteOperationalCost(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' No filter beyond the constructor's default DeletedDate parameter, with no broadcast and
        ' warnings not ignored.
        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' Nothing is deleted here, so the Try always returns Success.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Debit Note Operational Cost", ex)
        End Try
    End Function

    ''' <summary>
    ''' Shared by the DeleteRecordsBy methods below. When EnforceDelete is set,
    ''' ClearFilterParameters runs on the new filter before the caller sets its key; otherwise the
    ''' constructor's default DeletedDate parameter is kept.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As DebitNoteOperationalCost.FilterArguments
        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments()

        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs

    End Function

    ''' <summary>
    ''' Deletes every cost line of one debit note through the base filter delete, with EnforceDelete
    ''' deciding whether the default DeletedDate parameter stays.
    ''' </summary>
    Public Function DeleteRecordsByDebitNoteId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As DebitNoteOperationalCost.FilterArguments = GetDeleteFilterArguments()
        filterArgs.DebitNoteId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same as the debit note variant but keyed on the sundry cost type, so matching lines on every
    ''' debit note are deleted.
    ''' </summary>
    Public Function DeleteRecordsBySundryCostTypeId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As DebitNoteOperationalCost.FilterArguments = GetDeleteFilterArguments()
        filterArgs.SundryCostTypeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Keyed on the vendor; that vendor's lines on any debit note match.
    ''' </summary>
    Public Function DeleteRecordsByVendorId(ByVal value As Int32, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As DebitNoteOperationalCost.FilterArguments = GetDeleteFilterArguments()
        filterArgs.VendorId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region
#Region "Methods - Public - ReActivateDeleted..."
    ''' <summary>
    ''' Undeletes a record through a separate instance, so this instance's row and state are
    ''' untouched. The reopened record goes through a normal SaveRecord, so validation, the
    ''' duplicate check and the pallet-line queue all apply, and any failure is thrown as
    ''' InvalidOperationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub

        Dim debitNoteOperationalCost As New DebitNoteOperationalCost(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = debitNoteOperationalCost.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(result.ErrorMessage)
        ' The child cutoff is one minute before the parent's deletion time, captured before
        ' DeletedDate is cleared. Example: deleted at 10:30:00 gives 10:29:00.
        Dim originalDeletedDate As Date = debitNoteOperationalCost.DeletedDate.AddMinutes(-1)
        ' Setting EmptyDateValue also clears RecordIsDeleted through the DeletedDate setter.
        debitNoteOperationalCost.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = debitNoteOperationalCost.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(result.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)
    End Sub

#End Region
#Region "Methods - Public - List as Queryable"
    'RS_START_CodeGenRegion-ListAsFetchList
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of DebitNoteOperationalCost)
        ' Runs the full-column SELECT with the caller's filter and wraps each returned row in its
        ' own instance sharing this instance's mSysArgs and transaction. No ORDER BY is added
        ' here.
        Dim items As New List(Of DebitNoteOperationalCost)
        Dim dbTbl As DataTable
        Dim obj As DebitNoteOperationalCost
        Dim sSql As String
        'RS_START-COMPARISON
        sSql = "SELECT " &
                " DebitNoteOperationalCostId, DebitNoteId, SundryCostTypeId, Quantity, Rate, GstApplicable, VendorId, Comment, InvoiceNumber, InvoiceDate, Paid, Reference, VendorRate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditToCustomer, InternalDebit, GLCode, ChargeToCustomer" &
                " FROM [dbo].[DebitNoteOperationalCost]"
        'RS_END-COMPARISON
        Dim whereStmt As String = String.Empty
        Using dbCmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, whereStmt)
            dbTbl = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        For Each dr As DataRow In dbTbl.Rows
            obj = New DebitNoteOperationalCost(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            items.Add(obj)
        Next
        Return items
    End Function

    'RS_START-COMPARISON
    Public Function DebitNoteOperationalCosts() As Linq.IQueryable(Of DebitNoteOperationalCost)
        ' Uses a fresh FilterArguments, so only the constructor's default DeletedDate parameter
        ' limits the rows.
        Return DebitNoteOperationalCosts(New DebitNoteOperationalCost.FilterArguments)
    End Function
    'RS_END-COMPARISON
    Private Function DebitNoteOperationalCosts(filterArgs As IFilterArguments) As Linq.IQueryable(Of DebitNoteOperationalCost)
        Dim items As New List(Of DebitNoteOperationalCost)
        Dim dbTbl As DataTable
        Dim obj As DebitNoteOperationalCost
        Dim sSql As String
        'RS_START-COMPARISON
        sSql = "SELECT " &
               " DebitNoteOperationalCostId, DebitNoteId, SundryCostTypeId, Quantity, Rate, GstApplicable, VendorId, Comment, InvoiceNumber, InvoiceDate, Paid, Reference, VendorRate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditToCustomer, InternalDebit, GLCode, ChargeToCustomer" &
               " FROM [dbo].[DebitNoteOperationalCost]"
        'RS_END-COMPARISON
        Dim whereStmt As String = String.Empty
        Using dbCmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, whereStmt)
            dbTbl = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        For Each dr As DataRow In dbTbl.Rows
            obj = New DebitNoteOperationalCost(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            items.Add(obj)
        Next
        ' All rows are read and loaded first. AsQueryable over the array means later LINQ
        ' operators run in memory, not as SQL.
        Return items.ToArray.AsQueryable
    End Function
    'RS_END_CodeGenRegion-ListAsFetchList

#End Region
#Region "Methods - Private - Queryable Data Access Functions"

#End Region
#Region "Methods - Protected - ListAsDataTable"

    Public Overrides Function ListAsDataTable() As DataTable
        ' Default overload: a new filter, so the default DeletedDate parameter applies.
        Return ListAsDataTable(New DebitNoteOperationalCost.FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClientConnectedToWebServiceDirect, ISystemArguments.ClientTypeIndex.WinClientConnectedToWebServiceViaProxy
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim sSelectStr As String
                Dim sOrderBy As String
                Dim sGroupBy As String
                Dim sWhere As String
                ' Only an empty OptionalStringArgument is supported locally; any other value
                ' throws NotImplementedException before a query runs. The web-service branch above
                ' forwards the filter without this check.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSelectStr = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sGroupBy = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The WHERE text is built from the filter here and passed along with the filter
                ' itself to CreateCommand.
                sWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using dbCmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelectStr, sWhere, sOrderBy, sGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
                End Using
        End Select
    End Function

#End Region
#Region "Methods - Protected - FetchListForComboControl"
    'RS_START_CodeGenRegion-FetchListForComboControl
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New DebitNoteOperationalCost.FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the combo list of cost-line id and debit note reference, sorted by DebitRef. The LEFT
    ''' OUTER JOIN keeps cost lines whose debit note row is missing, showing a null Debit Note, and
    ''' any other OptionalStringArgument throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSelectStr As String
        Dim sGroupByStr As String
        Dim sOrderBy As String
        Dim sWhereStr As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupByStr = ""
                sOrderBy = ""
                sSelectStr =
                    "SELECT " &
                    " [dbo].[DebitNoteOperationalCost].DebitNoteOperationalCostId As [ID], [dbo].[DebitNote].DebitRef AS [Debit Note]" &
                    " FROM [dbo].[DebitNoteOperationalCost] " &
                    " LEFT OUTER JOIN [dbo].[DebitNote]" &
                    " ON [dbo].[DebitNoteOperationalCost].DebitNoteId = [dbo].[DebitNote].DebitNoteID"
                sOrderBy = " ORDER BY dbo.DebitNote.DebitRef ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhereStr = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSelectStr, sWhereStr, sOrderBy, sGroupByStr)
    End Function
    ''' <summary>
    ''' Checks a candidate row against a DataTable using the same four-field key as the database
    ''' duplicate check, so grid edits and saves agree on what counts as a duplicate.
    ''' GetMappedFieldNames maps the column names before the comparison.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        'RS_START_CodeGenRegion-FetchListTestUnique
        Dim fieldsToCheck() As String = {"DebitNoteId", "SundryCostTypeId", "Rate", DISPLAY_FIELDNAME}
        fieldsToCheck = GetMappedFieldNames(fieldsToCheck)
        'RS_END_CodeGenRegion-FetchListTestUnique
        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldsToCheck)
    End Function
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sOrderBy As String = String.Empty
        Return FetchList(filterArgs, sOrderBy)
    End Function

    ''' <summary>
    ''' Grid fetch with display column names. A Nothing filter becomes a new FilterArguments, so the
    ''' default DeletedDate parameter applies. orderBySql comes from the caller, and
    ''' FetchList(filterArgs) passes an empty string.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        'RS_START_CodeGenRegion-FetchList
        If filterArgs Is Nothing Then filterArgs = New DebitNoteOperationalCost.FilterArguments

        Dim sSelectStr As String
        Dim sGroupByStr As String
        Dim sWhereStr As String
        Select Case filterArgs.OptionalStringArgument
            Case ""

                sSelectStr =
                      "SELECT" &
                      " [dbo].[DebitNoteOperationalCost].DebitNoteOperationalCostId AS [ID]" &
                      ", dbo.DebitNote.DebitNoteID" &
                      ", dbo.DebitNote.DebitRef AS [Debit Note]" &
                      ", dbo.SundryCostType.SundryCostTypeId" &
                      ", dbo.SundryCostType.SundryCostTypeDescription AS [Sundry Cost Type]" &
                      ", [dbo].[DebitNoteOperationalCost].Quantity AS [Quantity]" &
                      ", [dbo].[DebitNoteOperationalCost].Rate AS [Rate]" &
                      ", [dbo].[DebitNoteOperationalCost].GstApplicable AS [Gst Applicable]" &
                      ", dbo.Vendor.VendorId" &
                      ", dbo.Vendor.VendorDescription AS [Vendor]" &
                      ", [dbo].[DebitNoteOperationalCost].Comment AS [Comment]" &
                      ", [dbo].[DebitNoteOperationalCost].InvoiceNumber AS [Invoice Number]" &
                      ", [dbo].[DebitNoteOperationalCost].InvoiceDate AS [Invoice Date]" &
                      ", [dbo].[DebitNoteOperationalCost].Paid AS [Paid]" &
                      ", [dbo].[DebitNoteOperationalCost].Reference AS [Reference]" &
                      ", [dbo].[DebitNoteOperationalCost].VendorRate AS [Vendor Rate]" &
                      ", [dbo].[DebitNoteOperationalCost].Exported AS [Exported]" &
                      ", [dbo].[DebitNoteOperationalCost].DeletedDate AS [Deleted Date]" &
                      ", [dbo].[DebitNoteOperationalCost].ConcurTimeStamp AS [Concur Time Stamp]" &
                      ", [dbo].[DebitNoteOperationalCost].CreditToCustomer AS [Credit To Customer]" &
                      ", [dbo].[DebitNoteOperationalCost].InternalDebit AS [Internal Debit]" &
                      ", [dbo].[DebitNoteOperationalCost].GLCode AS [GLCode]" &
                      ", [dbo].[DebitNoteOperationalCost].ChargeToCustomer AS [Charge To Customer]" &
                      ", [dbo].[SundryCostType].AllowManualQuantity" &
                      " FROM [dbo].[DebitNoteOperationalCost] " &
                      " INNER JOIN dbo.DebitNote ON [dbo].[DebitNoteOperationalCost].[DebitNoteId] = dbo.DebitNote.[DebitNoteID]" &
                      " INNER JOIN dbo.SundryCostType ON [dbo].[DebitNoteOperationalCost].[SundryCostTypeId] = dbo.SundryCostType.[SundryCostTypeId]" &
                      " INNER JOIN dbo.Vendor ON [dbo].[DebitNoteOperationalCost].[VendorId] = dbo.Vendor.[VendorId]"

                sGroupByStr = ""
                ' The INNER JOINs in this query drop any cost line whose debit note, sundry cost
                ' type, charge method or vendor is missing. Total is Rate times Quantity cast to
                ' DECIMAL(18, 4); for example, Rate 12.5 and Quantity 3 give 37.5000. InvoiceDate
                ' is shown as 'Vendor Due Date' and InvoiceNumber as 'Vendor Invoice Number'.
                sSelectStr =
                      "SELECT
[dbo].[DebitNoteOperationalCost].DebitNoteOperationalCostId AS [ID],
[dbo].[DebitNote].DebitNoteID,
[dbo].[DebitNote].DebitRef AS [Debit Note],
[dbo].[SundryCostType].SundryCostTypeId,
[dbo].[SundryCostType].SundryCostTypeDescription AS [Cost Type],
ChargeMethod.ChargeMethodId,
ChargeMethod.ChargeMethodDescription,
[dbo].[DebitNoteOperationalCost].Rate AS [Rate],
[dbo].[DebitNoteOperationalCost].Quantity AS [Quantity],
[dbo].[DebitNoteOperationalCost].GstApplicable AS [Gst Applicable],
CAST(
DebitNoteOperationalCost.Rate * DebitNoteOperationalCost.Quantity AS DECIMAL(18, 4)
) AS [Total],
[dbo].[DebitNoteOperationalCost].DeletedDate AS [Deleted Date],
[dbo].[DebitNoteOperationalCost].ConcurTimeStamp AS [Concur Time Stamp],
[dbo].[Vendor].VendorId,
[dbo].[Vendor].VendorCode AS [Vendor],
[dbo].[DebitNoteOperationalCost].InvoiceNumber AS [Vendor Invoice Number],
[dbo].[DebitNoteOperationalCost].InvoiceDate AS [Vendor Due Date],
[dbo].[DebitNoteOperationalCost].VendorRate AS [Vendor Rate],
[dbo].[DebitNoteOperationalCost].Comment AS [Comment],
[dbo].[DebitNoteOperationalCost].Paid AS [Paid],
[dbo].[DebitNoteOperationalCost].Reference AS [Reference],
[dbo].[DebitNoteOperationalCost].CreditToCustomer AS [Credit To Customer],
[dbo].[DebitNoteOperationalCost].ChargeToCustomer AS [Charge To Customer],
[dbo].[DebitNoteOperationalCost].InternalDebit AS [Internal Debit],
[dbo].[DebitNoteOperationalCost].Exported AS [Exported],
[dbo].[DebitNoteOperationalCost].GLCode AS [GLCode],
[dbo].[SundryCostType].AllowManualQuantity
FROM
[dbo].[DebitNoteOperationalCost]
INNER JOIN dbo.[DebitNote] ON [dbo].[DebitNoteOperationalCost].[DebitNoteId] = dbo.[DebitNote].[DebitNoteId]
INNER JOIN dbo.[SundryCostType] ON [dbo].[DebitNoteOperationalCost].[SundryCostTypeId] = dbo.[SundryCostType].[SundryCostTypeId]
INNER JOIN dbo.[ChargeMethod] ON [dbo].[SundryCostType].[ChargeMethodId] = [dbo].[ChargeMethod].[ChargeMethodId]
INNER JOIN dbo.[Vendor] ON [dbo].[DebitNoteOperationalCost].[VendorId] = dbo.[Vendor].[VendorId]"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhereStr = Data.CreateWhereFromArrayList(filterArgs)
        ' The WHERE text is passed with the select, the caller's order and an empty GROUP BY to
        ' the base FetchList.
        Return FetchList(filterArgs, sSelectStr, sWhereStr, orderBySql, sGroupByStr)
        'RS_END_CodeGenRegion-FetchList
    End Function

    ''' <summary>
    ''' No named data sets are defined for local clients, so every fetchName throws
    ''' NotImplementedException there; web-service clients forward the request unchanged.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        'RS_START_CodeGenRegion-FetchDataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClientConnectedToWebServiceDirect, ISystemArguments.ClientTypeIndex.WinClientConnectedToWebServiceViaProxy
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else : Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
        'RS_END_CodeGenRegion-FetchDataSet
    End Function

    ''' <summary>
    ''' Local clients support no generic operation names: errmsg is set and False returned for every
    ''' name, while web-service clients forward the call.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClientConnectedToWebServiceDirect, ISystemArguments.ClientTypeIndex.WinClientConnectedToWebServiceViaProxy
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    'RS_START_CodeGenRegion-PerformGenericOperationString
                    'RS_END_CodeGenRegion-PerformGenericOperationString
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same rule for the DataSet overload: locally every fetchName fails with errMsg set, and
    ''' dsData is not read.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WinClientConnectedToWebServiceDirect, ISystemArguments.ClientTypeIndex.WinClientConnectedToWebServiceViaProxy
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    'RS_START_CodeGenRegion-PerformGenericOperationDs
                    'RS_END_CodeGenRegion-PerformGenericOperationDs
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region
#Region "Methods - Public - LIST AS Business Objects"

#Region "Queryable - LIST, LIST WITH AND LIST WHERE"

#End Region
    'RS_START_CodeGenRegion-ListAs
    Public Function ListAsDebitNoteOperationalCosts() As List(Of DebitNoteOperationalCost)
        ' Passes Nothing as the filter, so CreateCommand gets no filter object at all, not even
        ' the default DeletedDate parameter a new FilterArguments would add.
        Return ListAsDebitNoteOperationalCosts(Nothing)
    End Function


    ''' <summary>
    ''' Same full-column read as ListByFilterArguments, returning one loaded instance per row.
    ''' </summary>
    Private Function ListAsDebitNoteOperationalCosts(ByVal filterArgs As IFilterArguments) As List(Of DebitNoteOperationalCost)
        Dim items As New List(Of DebitNoteOperationalCost)
        Dim dbTbl As DataTable
        Dim obj As DebitNoteOperationalCost
        Dim sSql As String
        sSql =
                "SELECT " &
                " DebitNoteOperationalCostId, DebitNoteId, SundryCostTypeId, Quantity, Rate, GstApplicable, VendorId, Comment, InvoiceNumber, InvoiceDate, Paid, Reference, VendorRate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditToCustomer, InternalDebit, GLCode, ChargeToCustomer" &
                " FROM [dbo].[DebitNoteOperationalCost]"
        Dim whereStmt As String = String.Empty
        Using dbCmd As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, whereStmt)
            dbTbl = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCmd)
        End Using
        For Each dr As DataRow In dbTbl.Rows
            obj = New DebitNoteOperationalCost(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            items.Add(obj)
        Next
        Return items
    End Function
    ''' <summary>
    ''' Reads only the columns named in propertyList through FetchListWithProperties and loads each
    ''' row into a new instance.
    ''' </summary>
    Public Function ListAsDebitNoteOperationalCostsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of DebitNoteOperationalCost)
        Dim items As New List(Of DebitNoteOperationalCost)
        Dim dbTbl As DataTable = CType(FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim obj As DebitNoteOperationalCost
        For Each dr As DataRow In dbTbl.Rows
            obj = New DebitNoteOperationalCost(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            items.Add(obj)
        Next
        Return items
    End Function

    ''' <summary>
    ''' Returns the lines of one debit note whose DeletedDate is on or after deletedDate; a line
    ''' deleted before that moment is left out. The result is the in-memory queryable described
    ''' above.
    ''' </summary>
    Public Overloads Function DebitNoteOperationalCostsByDebitNoteId(ByVal value As Int32, ByVal deletedDate As Date) As Linq.IQueryable(Of DebitNoteOperationalCost)

        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            ' The '>=' operator is passed to SetFilter under the DeletedDate column, the same
            ' table and column the constructor's default parameter names.
            .DeletedDate(">=") = deletedDate
            .DebitNoteId = value
        End With

        Return DebitNoteOperationalCosts(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, returned through ListAsDataTable as id and GLCode columns ordered by GLCode, or
    ''' from DalvaVanProvider for web-service clients.
    ''' </summary>
    Public Overloads Function ListAsDataTableByDebitNoteId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .DebitNoteId = value
        End With

        Return Me.ListAsDataTable(filterArgs)
    End Function


    ''' <summary>
    ''' Same filter, returned as loaded instances.
    ''' </summary>
    Public Overloads Function ListAsDebitNoteOperationalCostsByDebitNoteId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of DebitNoteOperationalCost)

        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .DebitNoteId = value
        End With

        Return ListAsDebitNoteOperationalCosts(filterArgs)
    End Function
    ''' <summary>
    ''' Same filter, returned as the combo list of id and debit note reference.
    ''' </summary>
    Public Overloads Function FetchListForComboControlByDebitNoteId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .DebitNoteId = value
        End With

        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The sundry cost type variants mirror the debit note ones and cover every debit note that
    ''' uses the type.
    ''' </summary>
    Public Overloads Function DebitNoteOperationalCostsBySundryCostTypeId(ByVal value As Int32, ByVal deletedDate As Date) As Linq.IQueryable(Of DebitNoteOperationalCost)

        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId = value
        End With

        Return DebitNoteOperationalCosts(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableBySundryCostTypeId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId = value
        End With

        Return Me.ListAsDataTable(filterArgs)
    End Function


    Public Overloads Function ListAsDebitNoteOperationalCostsBySundryCostTypeId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of DebitNoteOperationalCost)

        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId = value
        End With

        Return ListAsDebitNoteOperationalCosts(filterArgs)
    End Function
    Public Overloads Function FetchListForComboControlBySundryCostTypeId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId = value
        End With

        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Vendor variants: the same four result shapes, keyed on VendorId.
    ''' </summary>
    Public Overloads Function DebitNoteOperationalCostsByVendorId(ByVal value As Int32, ByVal deletedDate As Date) As Linq.IQueryable(Of DebitNoteOperationalCost)

        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VendorId = value
        End With

        Return DebitNoteOperationalCosts(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByVendorId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VendorId = value
        End With

        Return Me.ListAsDataTable(filterArgs)
    End Function


    Public Overloads Function ListAsDebitNoteOperationalCostsByVendorId(ByVal value As Int32, ByVal deletedDate As Date) As List(Of DebitNoteOperationalCost)

        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VendorId = value
        End With

        Return ListAsDebitNoteOperationalCosts(filterArgs)
    End Function
    Public Overloads Function FetchListForComboControlByVendorId(ByVal value As Int32, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VendorId = value
        End With

        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' DeletedDate-only variants: no key filter, so every line with DeletedDate on or after value
    ''' is returned.
    ''' </summary>
    Public Overloads Function DebitNoteOperationalCostsByDeletedDate(ByVal value As Date) As Linq.IQueryable(Of DebitNoteOperationalCost)

        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return DebitNoteOperationalCosts(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return Me.ListAsDataTable(filterArgs)
    End Function


    Public Overloads Function ListAsDebitNoteOperationalCostsByDeletedDate(ByVal value As Date) As List(Of DebitNoteOperationalCost)

        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return ListAsDebitNoteOperationalCosts(filterArgs)
    End Function
    Public Overloads Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With

        Return Me.FetchListForComboControl(filterArgs)
    End Function

    'RS_END_CodeGenRegion-ListAs
#End Region
#Region "Methods - Public - RecordCount"
    'RS_START_CodeGenRegion-RecordCount
    Public Overloads Function RecordCountByDebitNoteId(ByVal value As Int32, ByVal deletedDate As Date) As Integer
        ' Counts the lines of one debit note whose DeletedDate is on or after deletedDate, through
        ' the base RecordCount.
        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .DebitNoteId = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function

    Public Overloads Function RecordCountBySundryCostTypeId(ByVal value As Int32, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function

    Public Overloads Function RecordCountByVendorId(ByVal value As Int32, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VendorId = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts every line with DeletedDate on or after value, with no key filter.
    ''' </summary>
    Public Overloads Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New DebitNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function

    'RS_END_CodeGenRegion-RecordCount

#End Region
#End Region
#End Region
#Region "New and Init"
    ''' <summary>
    ''' Constructors pass straight to the base class; the overloads differ only in whether system
    ''' arguments and a transaction are supplied.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets the display name used in messages and sets UsesDeletedDate for this class.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = DebitNoteOperationalCost.ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Must list the same 21 columns as mDataTableInit and FieldNames.OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT " &
               " DebitNoteOperationalCostId, DebitNoteId, SundryCostTypeId, Quantity, Rate, GstApplicable, VendorId, Comment, InvoiceNumber, InvoiceDate, Paid, Reference, VendorRate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditToCustomer, InternalDebit, GLCode, ChargeToCustomer" &
               " FROM [dbo].[DebitNoteOperationalCost]"
    End Function

    ''' <summary>
    ''' The getter converts mDataRow to a dictionary; the setter loads one back and rebuilds the
    ''' state that opening a record would set.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' NewData creates the row when none exists, so the setter also works on an instance
            ' that was never opened.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is taken from the incoming key so a later UPDATE targets that row. Example: a
            ' dictionary with DebitNoteOperationalCostId 57 sets OldId 57 and mbIsNew False, while
            ' id 0 leaves mbIsNew True.
            OldId = ID
            mbIsNew = (CInt(mDataRow("DebitNoteOperationalCostId")) = 0)
            ' RecordIsDeleted follows DeletedDate here just as in the property setter.
            RecordIsDeleted() = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property


    ''' <summary>
    ''' Defines the in-memory schema and defaults that CreateDataRow, AddNew and InitDataRow rely
    ''' on; names and order match FieldNames.ToArray.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        'RS_START_CodeGenRegion-DataTableInit
        Dim col As DataColumn
        mDataTable = New DataTable
        With mDataTable
            col = New DataColumn("DebitNoteOperationalCostId", GetType(System.Int32)) : col.DefaultValue = 0 : .Columns.Add(col)
            col = New DataColumn("DebitNoteId", GetType(System.Int32)) : col.DefaultValue = 0 : .Columns.Add(col)
            ' SundryCostTypeId and VendorId default to -1, which the related-object properties
            ' treat as no record, while DebitNoteId defaults to 0, which ValidateRecord rejects.
            col = New DataColumn("SundryCostTypeId", GetType(System.Int32)) : col.DefaultValue = -1 : .Columns.Add(col)
            col = New DataColumn("Quantity", GetType(System.Decimal)) : col.DefaultValue = 0 : .Columns.Add(col)
            col = New DataColumn("Rate", GetType(System.Decimal)) : col.DefaultValue = 0 : .Columns.Add(col)
            col = New DataColumn("GstApplicable", GetType(System.Boolean)) : col.DefaultValue = False : .Columns.Add(col)
            col = New DataColumn("VendorId", GetType(System.Int32)) : col.DefaultValue = -1 : .Columns.Add(col)
            col = New DataColumn("Comment", GetType(System.String)) : col.DefaultValue = "" : .Columns.Add(col)
            col = New DataColumn("InvoiceNumber", GetType(System.String)) : col.DefaultValue = "" : .Columns.Add(col)
            col = New DataColumn("InvoiceDate", GetType(System.DateTime)) : col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue : .Columns.Add(col)
            col = New DataColumn("Paid", GetType(System.Boolean)) : col.DefaultValue = False : .Columns.Add(col)
            col = New DataColumn("Reference", GetType(System.String)) : col.DefaultValue = "" : .Columns.Add(col)
            col = New DataColumn("VendorRate", GetType(System.Decimal)) : col.DefaultValue = 0 : .Columns.Add(col)
            col = New DataColumn("Exported", GetType(System.Boolean)) : col.DefaultValue = False : .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(System.DateTime)) : col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue : .Columns.Add(col)
            ' CreatedDateTime has no default, so it stays DBNull until AddNew or a load sets it;
            ' the getter turns DBNull into Date's default.
            col = New DataColumn("CreatedDateTime", GetType(System.DateTime)) : .Columns.Add(col)
            ' ConcurTimeStamp starts empty, so a new row's stamp reads as Nothing until an insert
            ' returns one.
            col = New DataColumn("ConcurTimeStamp", GetType(Byte())) : col.DefaultValue = Nothing : .Columns.Add(col)
            col = New DataColumn("CreditToCustomer", GetType(System.Boolean)) : col.DefaultValue = False : .Columns.Add(col)
            col = New DataColumn("InternalDebit", GetType(System.Boolean)) : col.DefaultValue = False : .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(System.String)) : col.DefaultValue = "" : .Columns.Add(col)
            col = New DataColumn("ChargeToCustomer", GetType(System.Boolean)) : col.DefaultValue = False : .Columns.Add(col)
        End With
        'RS_END_CodeGenRegion-DataTableInit
    End Sub

    'RS_INFO_BELOW
    ' AdHoc code for handling INterface
    'RS_INFO_ABOVE
    Public Property ParentId As Integer
        Get
            ' ParentId is another name for DebitNoteId, so setting it changes the foreign key
            ' itself.
            Return Me.DebitNoteId
        End Get
        Set(value As Integer)
            Me.DebitNoteId = value
        End Set
    End Property

    ''' <summary>
    ''' Maps cost-line ids to the distinct debit note ids that own them. The ids are queried in the
    ''' batches InBatches(1000) yields, fetching only DebitNoteId, and the resulting DataTables are
    ''' merged into one. An exception during the queries is returned inside the ReturnValue instead
    ''' of being thrown.
    ''' </summary>
    Public Function FetchParentIds(ByVal costIds As IEnumerable(Of Integer)) As ReturnValue(Of IEnumerable(Of Integer)) Implements ICharacteristicParent.FetchParentIds
        Dim result As IEnumerable(Of Integer)
        Try
            Dim response = New DataTable
            For Each batch In costIds.InBatches(1000)
                Dim filterargs = New DebitNoteOperationalCost.FilterArguments()
                filterargs.Ids = batch.ToList
                response.Merge(CType(Me.FetchListWithProperties(filterargs, {"DebitNoteId"}), DataTable))
            Next
            ' Select and Distinct are deferred, so the ids are read from the merged table when the
            ' caller enumerates the result, after this Try has ended. Example: cost lines on debit
            ' notes 100, 100 and 101 give 100 and 101.
            result = response.AsEnumerable.Select(Function(dr) dr.NzInt("DebitNoteId")).Distinct()
            Return New ReturnValue(Of IEnumerable(Of Integer))(result)
        Catch ex As Exception
            Return New ReturnValue(Of IEnumerable(Of Integer))(New MethodResult(ex))
        End Try
    End Function
#End Region

    ''' <summary>
    ''' If OpenRecord fails, an ApplicationException is thrown, so the instance is returned only
    ''' when the record was found.
    ''' </summary>
    Public Function GetBusinessObject(objectId As Integer) As Torvovia.Core.BaseBusinessClass Implements ICharacteristicParent.GetBusinessObject
        Dim returnValue = New DebitNoteOperationalCost(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = returnValue.OpenRecord(objectId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open " & returnValue.ClassNameAsWords & " record. " & result.ErrorMessage)
        Return returnValue
    End Function

    'RS_INFO_BELOW
    ' AdHoc code for handling INterface
    'RS_INFO_ABOVE
    Public ReadOnly Property IdFieldName() As String Implements ICharacteristicParent.IdFieldName
        Get
            ' Key column name for ICharacteristicParent callers, the same column as
            ' PrimaryKeyFieldName.
            Return "DebitNoteOperationalCostId"
        End Get
    End Property

    ''' <summary>
    ''' Characteristics for one cost line are OperationalCostCharacteristic rows whose parent type
    ''' is Debit and whose UniqueParentId is that line's id. Only CharacteristicValue,
    ''' CharacteristicTypeId, FromDate and ToDate are loaded.
    ''' </summary>
    Public Function GetCharacteristics(ByVal value As Integer, ByVal deleted As Date) As IEnumerable(Of ICharacteristicValue) Implements ICharacteristicParent.GetCharacteristics
        Dim filterArgs = New OperationalCostCharacteristic.FilterArguments()
        With filterArgs
            .CharacteristicParentId = CharacteristicParent.CharacteristicParentIndex.Debit
            .UniqueParentId = value
            ' This filter uses strict greater-than on DeletedDate, unlike the on-or-after filters
            ' in the list methods, so a row whose DeletedDate equals deleted is excluded.
            .DeletedDate(">") = deleted
        End With
        Return New OperationalCostCharacteristic(mSysArgs, mDbTransaction).ListAsOperationalCostCharacteristicsWithProperties(filterArgs, {"CharacteristicValue", "CharacteristicTypeId", "FromDate", "ToDate"})

    End Function

    ''' <summary>
    ''' A positive id lists that one row. Zero or a negative id lists every row whose id is not -1,
    ''' within the default DeletedDate parameter; for example, objectId 0 returns every row that
    ''' filter allows.
    ''' </summary>
    Public Function ListAsDataTableById(ByVal objectId As Integer) As System.Data.DataTable Implements ICharacteristicParent.ListAsDataTableById
        Dim filterArgs = New DebitNoteOperationalCost.FilterArguments
        If objectId > 0 Then
            filterArgs.Id = objectId
        Else
            filterArgs.Id("<>") = -1
        End If
        Return Me.ListAsDataTable(filterArgs)
    End Function


    ''' <summary>
    ''' All cost lines of one debit note, through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByParentId(parentId As Integer) As System.Data.DataTable Implements ICharacteristicParent.ListAsDataTableByParentId
        Dim filterArgs = New DebitNoteOperationalCost.FilterArguments
        filterArgs.DebitNoteId = parentId
        Return Me.ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Filter builder for this table. Each property stores or reads one condition under TABLE_NAME
    ''' and a column name, with an optional comparison operator that defaults to '='. The getters
    ''' pass a default such as 0, an empty string or Date.MinValue to GetFilterValue.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' List filters pass SetFilter the column name plus a separate key, SundryCostTypeIds here,
        ''' which the getter reads back.
        ''' </summary>
        Public Property SundryCostTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(Of List(Of Integer))(DebitNoteOperationalCost.TABLE_NAME, "SundryCostTypeIds", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator, "SundryCostTypeIds", "SundryCostTypeIds")
            End Set
        End Property

        Public Property DebitNoteIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(Of List(Of Integer))(DebitNoteOperationalCost.TABLE_NAME, "DebitNoteIds", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "DebitNoteId", DbType.Int32, value, arithOperator, "DebitNoteIds", "DebitNoteIds")
            End Set
        End Property

        ''' <summary>
        ''' Ids stores its list under the DebitNoteOperationalCostId column; FetchParentIds uses it
        ''' to query a batch of ids at once.
        ''' </summary>
        Public Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return Me.GetFilterValue(Of List(Of Integer))(DebitNoteOperationalCost.TABLE_NAME, "DebitNoteOperationalCostId", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "DebitNoteOperationalCostId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Scalar key filter. Pass '&lt;&gt;' to exclude an id, as ValidateRecordUsingDatabase does
        ''' for the record's own row.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(DebitNoteOperationalCost.TABLE_NAME, "DebitNoteOperationalCostId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "DebitNoteOperationalCostId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DebitNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(DebitNoteOperationalCost.TABLE_NAME, "DebitNoteId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "DebitNoteId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(DebitNoteOperationalCost.TABLE_NAME, "SundryCostTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(DebitNoteOperationalCost.TABLE_NAME, "Quantity", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(DebitNoteOperationalCost.TABLE_NAME, "Rate", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(DebitNoteOperationalCost.TABLE_NAME, "GstApplicable", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "GstApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property VendorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(DebitNoteOperationalCost.TABLE_NAME, "VendorId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "VendorId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(DebitNoteOperationalCost.TABLE_NAME, "Comment", "")
            End Get
            Set(ByVal value As String)
                ' String filters bind as DbType.AnsiString, so their values are sent as
                ' non-Unicode parameters.
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "Comment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(DebitNoteOperationalCost.TABLE_NAME, "InvoiceNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "InvoiceNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(DebitNoteOperationalCost.TABLE_NAME, "InvoiceDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to condition on InvoiceDate through the base SetDateRange.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(DebitNoteOperationalCost.TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

        Public Property Paid(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(DebitNoteOperationalCost.TABLE_NAME, "Paid", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "Paid", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(DebitNoteOperationalCost.TABLE_NAME, "Reference", "")
            End Get
            Set(ByVal value As String)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "Reference", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VendorRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(DebitNoteOperationalCost.TABLE_NAME, "VendorRate", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "VendorRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(DebitNoteOperationalCost.TABLE_NAME, "Exported", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DeletedDate is the column named by the constructor's default parameter and the target of
        ''' the '&gt;=' filters in the By list and count methods.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(DebitNoteOperationalCost.TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(DebitNoteOperationalCost.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(DebitNoteOperationalCost.TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(DebitNoteOperationalCost.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary filter that IsTimeStampCurrent uses to match a row on its exact stamp.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(DebitNoteOperationalCost.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property CreditToCustomer(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(DebitNoteOperationalCost.TABLE_NAME, "CreditToCustomer", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "CreditToCustomer", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property InternalDebit(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(DebitNoteOperationalCost.TABLE_NAME, "InternalDebit", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "InternalDebit", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property GlCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(DebitNoteOperationalCost.TABLE_NAME, DebitNoteOperationalCost.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, DebitNoteOperationalCost.DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ChargeToCustomer(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(DebitNoteOperationalCost.TABLE_NAME, "ChargeToCustomer", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(DebitNoteOperationalCost.TABLE_NAME, "ChargeToCustomer", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The default DeletedDate parameter is added to every new filter, including the ones built
        ''' by the list and RecordCount helpers.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(DebitNoteOperationalCost.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Column-name constants; Id and DebitNoteOperationalCostId name the same column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "DebitNoteOperationalCostId"
        Public Const DebitNoteOperationalCostId As String = "DebitNoteOperationalCostId"
        Public Const DebitNoteId As String = "DebitNoteId"
        Public Const SundryCostTypeId As String = "SundryCostTypeId"
        Public Const Quantity As String = "Quantity"
        Public Const Rate As String = "Rate"
        Public Const GstApplicable As String = "GstApplicable"
        Public Const VendorId As String = "VendorId"
        Public Const Comment As String = "Comment"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const Paid As String = "Paid"
        Public Const Reference As String = "Reference"
        Public Const VendorRate As String = "VendorRate"
        Public Const Exported As String = "Exported"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CreditToCustomer As String = "CreditToCustomer"
        Public Const InternalDebit As String = "InternalDebit"
        ''' <summary>
        ''' The constant is GlCode but the column string is GLCode, matching DISPLAY_FIELDNAME.
        ''' </summary>
        Public Const GlCode As String = "GLCode"
        Public Const ChargeToCustomer As String = "ChargeToCustomer"
        Public Const OpenRecordSelect As String = "SELECT " &
               " DebitNoteOperationalCostId, DebitNoteId, SundryCostTypeId, Quantity, Rate, GstApplicable, VendorId, Comment, InvoiceNumber, InvoiceDate, Paid, Reference, VendorRate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditToCustomer, InternalDebit, GLCode, ChargeToCustomer" &
               " FROM [dbo].[DebitNoteOperationalCost]"

        ''' <summary>
        ''' Returns the 21 columns in mDataTableInit order, leaving out Id because
        ''' DebitNoteOperationalCostId already covers it; InitDataRow and GetFieldNames use this
        ''' list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {DebitNoteOperationalCostId, DebitNoteId, SundryCostTypeId, Quantity, Rate, GstApplicable, VendorId, Comment, InvoiceNumber, InvoiceDate, Paid, Reference, VendorRate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditToCustomer, InternalDebit, GlCode, ChargeToCustomer}
        End Function
    End Class
End Class
