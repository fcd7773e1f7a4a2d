' Presents one TransPack row as typed properties and, for most key columns, as lazily loaded
' linked business objects. Scalar getters and setters only read and write mDataRow; their bodies
' neither validate nor save. Each linked-record getter builds its object once, caches it in a
' field, and on every read compares the cached ID with the current key. For -1 it resets the
' object with AddNew; for any other key it reopens it. Setting a key and then reading its linked
' property therefore loads the matching record. Columns that handle DBNull follow three rules:
' round-trip as Nothing, read as False, or read as 0 or an empty string.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class TransPack
    Inherits BaseBusinessClass
    Implements IBulkTransactionClass

    ''' <summary>
    ''' Each property maps to one column of the [dbo].[TransPack] row held in mDataRow. Getters read
    ''' that row and setters write straight into it. Properties with no DBNull check assume the
    ''' column always holds a value, because converting DBNull to Integer, Decimal, Date, Boolean or
    ''' String throws.
    ''' </summary>
    <DisplayName("Facility")>
    <RadPropertyKey("[dbo].[TransPack]", "FacilityId")>
    <Required(ErrorMessage:="Facility is required")>
    <UIHint("DDLFacilitys")>
    <RadListFilter(enableFilteringOnClass:=True, notDerivedFromClass:=0)>
    Public Property FacilityId As Integer
        Get
            ' The row item comes back as Object and is converted to Integer on return. Any value
            ' that will not convert, DBNull included, throws at this point rather than when the
            ' row was loaded.
            Return mDataRow.Item("FacilityId")
        End Get
        Set(value As Integer)
            ' Changing the key leaves the cached Facility untouched; the next Facility read sees
            ' the mismatch and reloads. For example, with ID 5 cached, setting FacilityId to 7
            ' makes the next read open record 7.
            mDataRow.Item("FacilityId") = value
        End Set
    End Property
    ''' <summary>
    ''' Every read goes through the FacilityId property, so the comparison always uses the key as it
    ''' stands in the row at that moment, including values written straight into mDataRow.
    ''' </summary>
    Public ReadOnly Property Facility As Facility
        Get
            ' The object is built only when the field is empty, which happens on the first read
            ' and again after a failed open. Every other read reuses the same instance.
            If _facility Is Nothing Then
                ' The linked record is built with this record's mSysArgs and mDbTransaction, so
                ' its open runs inside the same transaction as this record.
                _facility = New Facility(mSysArgs,mDbTransaction)
                ' After this AddNew, the ID comparison below decides whether the blank record is
                ' kept or replaced by an opened one.
                _facility.AddNew()
            End If
            With _facility
                ' A FacilityId of -1 means no facility is linked. The property then returns a
                ' blank record from AddNew rather than Nothing, so callers never get Nothing back
                ' from a successful read.
                If .ID <> FacilityId Then
                    ' Only exactly -1 counts as no link. A key of 0, or any other value, falls
                    ' through to OpenRecord and is treated as a real record ID.
                    If FacilityId = -1 Then
                        ' AddNew is called on the cached instance rather than on a new one, so a
                        ' caller that kept the object from an earlier read holds this same
                        ' instance.
                        .AddNew()
                    Else
                        ' OpenRecord runs on the cached instance, and that same instance is
                        ' returned afterwards. Only the Result status of the returned
                        ' IMethodResult decides success.
                        Dim openResult As IMethodResult = .OpenRecord(FacilityId)
                        ' Any status other than Successful is treated as a failure.
                        If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing, so a later read never returns
                            ' the record whose open failed. The next read builds a new object and
                            ' tries again. The With block still refers to the old object, so
                            ' .ClassNameAsWords in the message below stays valid after the field
                            ' is set to Nothing.
                            _facility = Nothing
                            ' The message is built in order from "Unable to open ", the class's
                            ' words, " record. " and then the ErrorMessage text of the failed
                            ' open.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            ' When the cached ID already equals the key, neither AddNew nor OpenRecord runs, so
            ' repeated reads of an unchanged key return the cached object without reopening it.
            Return _facility
        End Get
    End Property
    ''' <summary>
    ''' A boxed Integer is never Nothing, so RequiredAttribute accepts any value of this property,
    ''' the no-link value -1 included. The same holds for every Integer key marked Required.
    ''' </summary>
    <DisplayName("Inwards Receipt")>
    <RadPropertyKey("[dbo].[TransPack]", "InwardsReceiptId")>
    <Required(ErrorMessage:="Inwards Receipt is required")>
    <UIHint("DDLInwardsReceipts")>
    <RadListFilter(enableFilteringOnClass:=True, notDerivedFromClass:=0)>
    Public Property InwardsReceiptId As Integer
        Get
            ' Uses the same implicit Integer conversion as FacilityId. InwardsReceipt reads this
            ' value through the property on each access.
            Return mDataRow.Item("InwardsReceiptId")
        End Get
        Set(value As Integer)
            mDataRow.Item("InwardsReceiptId") = value
        End Set
    End Property
    ''' <summary>
    ''' This and every later linked-record property follow the Facility pattern. An ID of -1 gives a
    ''' blank record, any other ID opens that record, and a failed open clears the cache and throws
    ''' ApplicationException.
    ''' </summary>
    Public ReadOnly Property InwardsReceipt As InwardsReceipt
        Get
            ' The object is constructed with the mSysArgs and mDbTransaction values current at
            ' this first read. Later reads do not rebuild it unless a failed open has cleared the
            ' field.
            If _inwardsReceipt Is Nothing Then
                _inwardsReceipt = New InwardsReceipt(mSysArgs,mDbTransaction)
                _inwardsReceipt.AddNew()
            End If
            With _inwardsReceipt
                ' Trace: with cached ID 12 and key 12, the getter returns at once. Key 15 calls
                ' OpenRecord(15) on the same object, and key -1 calls AddNew.
                If .ID <> InwardsReceiptId Then
                    If InwardsReceiptId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(InwardsReceiptId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _inwardsReceipt = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inwardsReceipt
        End Get
    End Property
    <DisplayName("Weight")>
    <RadPropertyKey("[dbo].[TransPack]", "Weight")>
    <StringLength(12)>
    <Required(ErrorMessage:="Weight is required")>
    Public Property Weight As Decimal
        Get
            ' Weight, CreditRate, DebitRate and PalletSpaces are read as Decimal straight from the
            ' row, so a DBNull in any of them throws on read.
            Return mDataRow.Item("Weight")
        End Get
        Set(value As Decimal)
            ' The Decimal is stored as given; this setter does no rounding and no range check.
            mDataRow.Item("Weight") = value
        End Set
    End Property
    <DisplayName("Despatch Pack")>
    <RadPropertyKey("[dbo].[TransPack]", "DespatchPackId")>
    <Required(ErrorMessage:="Despatch Pack is required")>
    <UIHint("DDLDespatchPacks")>
    <RadListFilter(enableFilteringOnClass:=True, notDerivedFromClass:=0)>
    Public Property DespatchPackId As Integer
        Get
            ' A DBNull in DespatchPackId throws here. A row with no despatch pack therefore reads
            ' cleanly only if it holds an integer such as -1, the value DespatchPack treats as no
            ' link.
            Return mDataRow.Item("DespatchPackId")
        End Get
        Set(value As Integer)
            mDataRow.Item("DespatchPackId") = value
        End Set
    End Property
    ''' <summary>
    ''' Typical order: set DespatchPackId, then read DespatchPack. A read before the set returns the
    ''' record for the old key, and the first read after the set switches to the new one.
    ''' </summary>
    Public ReadOnly Property DespatchPack As DespatchPack
        Get
            If _despatchPack Is Nothing Then
                _despatchPack = New DespatchPack(mSysArgs,mDbTransaction)
                _despatchPack.AddNew()
            End If
            With _despatchPack
                ' Equal IDs skip all work. A record whose ID already matches is neither reset nor
                ' reopened, even if its stored data changed elsewhere since it was opened.
                If .ID <> DespatchPackId Then
                    If DespatchPackId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(DespatchPackId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _despatchPack = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatchPack
        End Get
    End Property
    <DisplayName("Credit Note")>
    <RadPropertyKey("[dbo].[TransPack]", "CreditNoteId")>
    <Required(ErrorMessage:="Credit Note is required")>
    <UIHint("DDLCreditNotes")>
    <RadListFilter(enableFilteringOnClass:=True, notDerivedFromClass:=0)>
    Public Property CreditNoteId As Integer
        Get
            ' A DBNull here throws both in this getter and in CreditNote, because CreditNote reads
            ' the key through this property.
            Return mDataRow.Item("CreditNoteId")
        End Get
        Set(value As Integer)
            mDataRow.Item("CreditNoteId") = value
        End Set
    End Property
    ''' <summary>
    ''' While the field stays set, each read returns the same CreditNote instance. Two reads give
    ''' equal references unless a failed open cleared the field between them.
    ''' </summary>
    Public ReadOnly Property CreditNote As CreditNote
        Get
            If _creditNote Is Nothing Then
                _creditNote = New CreditNote(mSysArgs,mDbTransaction)
                _creditNote.AddNew()
            End If
            With _creditNote
                If .ID <> CreditNoteId Then
                    If CreditNoteId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(CreditNoteId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _creditNote = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _creditNote
        End Get
    End Property
    <DisplayName("Credit Rate")>
    <RadPropertyKey("[dbo].[TransPack]", "CreditRate")>
    <StringLength(12)>
    <Required(ErrorMessage:="Credit Rate is required")>
    Public Property CreditRate As Decimal
        Get
            Return mDataRow.Item("CreditRate")
        End Get
        Set(value As Decimal)
            ' The setter stores CreditRate on its own and does not compare it with DebitRate or
            ' any other column.
            mDataRow.Item("CreditRate") = value
        End Set
    End Property
    <DisplayName("Debit Rate")>
    <RadPropertyKey("[dbo].[TransPack]", "DebitRate")>
    <StringLength(12)>
    <Required(ErrorMessage:="Credit Rate is required")>
    Public Property DebitRate As Decimal
        Get
            Return mDataRow.Item("DebitRate")
        End Get
        Set(value As Decimal)
            ' Stored as given, with no rounding and no link to CreditRate.
            mDataRow.Item("DebitRate") = value
        End Set
    End Property
    <DisplayName("Rework Run Pack")>
    <RadPropertyKey("[dbo].[TransPack]", "ReworkRunPackId")>
    <Required(ErrorMessage:="Rework Run Pack is required")>
    <UIHint("DDLReworkRunPacks")>
    <RadListFilter(enableFilteringOnClass:=True, notDerivedFromClass:=0)>
    Public Property ReworkRunPackId As Integer
        Get
            Return mDataRow.Item("ReworkRunPackId")
        End Get
        Set(value As Integer)
            ' Writing a new ReworkRunPackId does not open anything; an invalid ID only fails
            ' later, when ReworkRunPack is read.
            mDataRow.Item("ReworkRunPackId") = value
        End Set
    End Property
    Public ReadOnly Property ReworkRunPack As ReworkRunPack
        Get
            If _reworkRunPack Is Nothing Then
                _reworkRunPack = New ReworkRunPack(mSysArgs,mDbTransaction)
                _reworkRunPack.AddNew()
            End If
            With _reworkRunPack
                If .ID <> ReworkRunPackId Then
                    If ReworkRunPackId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(ReworkRunPackId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' Because the field is now Nothing, setting ReworkRunPackId to -1
                            ' after a failure lets the next read build a fresh object and return a
                            ' blank record without calling OpenRecord.
                            _reworkRunPack = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _reworkRunPack
        End Get
    End Property
    <DisplayName("Rework Result")>
    <RadPropertyKey("[dbo].[TransPack]", "ReworkResultId")>
    <Required(ErrorMessage:="Rework Result is required")>
    <UIHint("DDLReworkResults")>
    <RadListFilter(enableFilteringOnClass:=True, notDerivedFromClass:=0)>
    Public Property ReworkResultId As Integer
        Get
            ' The setter accepts any Integer; whether that ID names a real ReworkResult is only
            ' checked when ReworkResult is read.
            Return mDataRow.Item("ReworkResultId")
        End Get
        Set(value As Integer)
            mDataRow.Item("ReworkResultId") = value
        End Set
    End Property
    Public ReadOnly Property ReworkResult As ReworkResult
        Get
            If _reworkResult Is Nothing Then
                _reworkResult = New ReworkResult(mSysArgs,mDbTransaction)
                _reworkResult.AddNew()
            End If
            With _reworkResult
                ' Trace: cached ID 3 and key 3 return unchanged; setting the key to 4 makes this
                ' test true and leads to OpenRecord(4).
                If .ID <> ReworkResultId Then
                    If ReworkResultId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(ReworkResultId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _reworkResult = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _reworkResult
        End Get
    End Property
    <DisplayName("Rework Run")>
    <RadPropertyKey("[dbo].[TransPack]", "ReworkRunId")>
    <Required(ErrorMessage:="Rework Run is required")>
    <UIHint("DDLReworkRuns")>
    <RadListFilter(enableFilteringOnClass:=True, notDerivedFromClass:=0)>
    Public Property ReworkRunId As Integer
        Get
            ' ReworkRunId and ReworkRunPackId are separate columns with separate caches, so
            ' changing one does not reset the other linked record.
            Return mDataRow.Item("ReworkRunId")
        End Get
        Set(value As Integer)
            mDataRow.Item("ReworkRunId") = value
        End Set
    End Property
    ''' <summary>
    ''' Built and cached independently of ReworkRunPack; reading one linked property never opens the
    ''' other.
    ''' </summary>
    Public ReadOnly Property ReworkRun As ReworkRun
        Get
            If _reworkRun Is Nothing Then
                _reworkRun = New ReworkRun(mSysArgs,mDbTransaction)
                _reworkRun.AddNew()
            End If
            With _reworkRun
                If .ID <> ReworkRunId Then
                    If ReworkRunId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(ReworkRunId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _reworkRun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _reworkRun
        End Get
    End Property
    <DisplayName("Customer")>
    <RadPropertyKey("[dbo].[TransPack]", "CustomerId")>
    <Required(ErrorMessage:="Customer is required")>
    <UIHint("DDLCustomers")>
    <RadListFilter(enableFilteringOnClass:=True, notDerivedFromClass:=0)>
    Public Property CustomerId As Integer
        Get
            Return mDataRow.Item("CustomerId")
        End Get
        Set(value As Integer)
            ' Writing the value the column already holds leaves the cached Customer as it is,
            ' since the next read finds the IDs equal.
            mDataRow.Item("CustomerId") = value
        End Set
    End Property
    ''' <summary>
    ''' A key that names a customer which cannot be opened surfaces as an ApplicationException from
    ''' this read, not from the CustomerId setter.
    ''' </summary>
    Public ReadOnly Property Customer As Customer
        Get
            If _customer Is Nothing Then
                _customer = New Customer(mSysArgs,mDbTransaction)
                _customer.AddNew()
            End If
            With _customer
                If .ID <> CustomerId Then
                    If CustomerId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(CustomerId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _customer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customer
        End Get
    End Property
    <DisplayName("Packrun Qc Lot")>
    <RadPropertyKey("[dbo].[TransPack]", "PackrunQcLotId")>
    <Required(ErrorMessage:="Packrun Qc Lot is required")>
    <UIHint("DDLPackrunQcLots")>
    <RadListFilter(enableFilteringOnClass:=True, notDerivedFromClass:=0)>
    Public Property PackrunQcLotId As Integer
        Get
            Return mDataRow.Item("PackrunQcLotId")
        End Get
        Set(value As Integer)
            ' Stored as given; the -1 no-link value is an ordinary integer to this setter.
            mDataRow.Item("PackrunQcLotId") = value
        End Set
    End Property
    ''' <summary>
    ''' Reading this property can throw. Code that needs only the key can read PackrunQcLotId, which
    ''' never opens a record.
    ''' </summary>
    Public ReadOnly Property PackrunQcLot As PackrunQcLot
        Get
            If _packrunQcLot Is Nothing Then
                _packrunQcLot = New PackrunQcLot(mSysArgs,mDbTransaction)
                _packrunQcLot.AddNew()
            End If
            With _packrunQcLot
                If .ID <> PackrunQcLotId Then
                    If PackrunQcLotId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(PackrunQcLotId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _packrunQcLot = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunQcLot
        End Get
    End Property
    ''' <summary>
    ''' StringLength(20) is checked against the property value, which the setter has already
    ''' trimmed. A 21-character input whose last character is a space is stored as 20 characters.
    ''' </summary>
    <DisplayName("Customer Packing Number")>
    <RadPropertyKey("[dbo].[TransPack]", "CustomerPackingNumber")>
    <StringLength(20)>
    Public Property CustomerPackingNumber As String
        Get
            ' There is no DBNull check here, so a DBNull in this column fails the conversion to
            ' String. The setter never stores DBNull itself.
            Return mDataRow("CustomerPackingNumber")
        End Get
        Set(value As String)
            ' Trim strips leading and trailing spaces before storing, so "  AB12 " is stored as
            ' "AB12". Trim of Nothing returns an empty string, so this setter never writes DBNull.
            mDataRow("CustomerPackingNumber") = Trim(value)
        End Set
    End Property
    <DisplayName("GSTApplicable")>
    <RadPropertyKey("[dbo].[TransPack]", "GSTApplicable")>
    <UIHint("CheckBox")>
    Public Property GstApplicable As Boolean
        Get
            Return mDataRow.Item("GSTApplicable")
        End Get
        Set(value As Boolean)
            mDataRow.Item("GSTApplicable") = value
        End Set
    End Property
    ''' <summary>
    ''' The format shows a two-digit day, a two-digit month and a two-digit year, so the century is
    ''' not displayed.
    ''' </summary>
    <DisplayName("Display Until Date")>
    <RadPropertyKey("[dbo].[TransPack]", "DisplayUntilDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Display Until Date is required")>
    Public Property DisplayUntilDate As Date
        Get
            Return mDataRow.Item("DisplayUntilDate")
        End Get
        Set(value As Date)
            ' The full Date, including any time part, is stored. DisplayFormat only affects how
            ' the value is shown.
            mDataRow.Item("DisplayUntilDate") = value
        End Set
    End Property
    <DisplayName("Harvest Date")>
    <RadPropertyKey("[dbo].[TransPack]", "HarvestDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Harvest Date is required")>
    Public Property HarvestDate As Date
        Get
            Return mDataRow.Item("HarvestDate")
        End Get
        Set(value As Date)
            ' Stored as given; nothing here checks HarvestDate against DisplayUntilDate.
            mDataRow.Item("HarvestDate") = value
        End Set
    End Property
    <DisplayName("First Pack Added")>
    <RadPropertyKey("[dbo].[TransPack]", "FirstPackAdded")>
    <UIHint("CheckBox")>
    Public Property FirstPackAdded As Boolean
        Get
            ' Read without a DBNull check, so the column must hold a value. LastPackRemoved and
            ' GstApplicable follow the same rule.
            Return mDataRow.Item("FirstPackAdded")
        End Get
        Set(value As Boolean)
            mDataRow.Item("FirstPackAdded") = value
        End Set
    End Property
    <DisplayName("Last Pack Removed")>
    <RadPropertyKey("[dbo].[TransPack]", "LastPackRemoved")>
    <UIHint("CheckBox")>
    Public Property LastPackRemoved As Boolean
        Get
            Return mDataRow.Item("LastPackRemoved")
        End Get
        Set(value As Boolean)
            mDataRow.Item("LastPackRemoved") = value
        End Set
    End Property
    <DisplayName("Pallet Spaces")>
    <RadPropertyKey("[dbo].[TransPack]", "PalletSpaces")>
    <StringLength(12)>
    <Required(ErrorMessage:="Pallet Spaces is required")>
    Public Property PalletSpaces As Decimal
        Get
            ' Fractional values such as 1.5 pass straight through the conversion to Decimal.
            Return mDataRow.Item("PalletSpaces")
        End Get
        Set(value As Decimal)
            mDataRow.Item("PalletSpaces") = value
        End Set
    End Property
    ''' <summary>
    ''' By default, RequiredAttribute rejects empty or whitespace-only strings. A docket set to
    ''' Nothing or to spaces is stored as "" by the setter and then fails validation.
    ''' </summary>
    <DisplayName("Chep Docket Number")>
    <RadPropertyKey("[dbo].[TransPack]", "ChepDocketNumber")>
    <StringLength(50)>
    <Required(ErrorMessage:="Chep Docket Number is required")>
    Public Property ChepDocketNumber As String
        Get
            ' Unlike ExternalPackNumber, this getter has no DBNull check, so a DBNull docket
            ' number throws on read.
            Return mDataRow("ChepDocketNumber")
        End Get
        Set(value As String)
            ' Same trimming rule as CustomerPackingNumber; Nothing is stored as an empty string.
            mDataRow("ChepDocketNumber") = Trim(value)
        End Set
    End Property
    <DisplayName("Packrun Charge Type")>
    <RadPropertyKey("[dbo].[TransPack]", "PackrunChargeTypeId")>
    <Required(ErrorMessage:="Packrun Charge Type is required")>
    <UIHint("DDLPackrunChargeTypes")>
    <RadListFilter(enableFilteringOnClass:=True, notDerivedFromClass:=0)>
    Public Property PackrunChargeTypeId As Nullable(Of Integer)
        Get
            ' DBNull maps to Nothing, and Nothing maps back to DBNull, so a missing charge type
            ' round-trips as null.
            If IsDBNull(mDataRow.Item("PackrunChargeTypeId")) Then
                ' Nothing here is a Nullable(Of Integer) with no value, so callers test HasValue
                ' rather than compare against a sentinel.
                Return Nothing
            Else
                Return mDataRow.Item("PackrunChargeTypeId")
            End If
        End Get
        Set(value As Nullable(Of Integer))
            If value Is Nothing Then
                mDataRow.Item("PackrunChargeTypeId") = DBNull.Value
            Else
                ' Assigning a Nullable that holds a value boxes the plain Integer, so for example
                ' 8 is stored in the column.
                mDataRow.Item("PackrunChargeTypeId") = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The key here is a Nullable(Of Integer), unlike the other linked records. The -1, open and
    ''' failure rules are the same as for Facility.
    ''' </summary>
    Public ReadOnly Property PackrunChargeType As PackrunChargeType
        Get
            If _packrunChargeType Is Nothing Then
                _packrunChargeType = New PackrunChargeType(mSysArgs,mDbTransaction)
                _packrunChargeType.AddNew()
            End If
            With _packrunChargeType
                ' If(PackrunChargeTypeId, -1) turns a null key into -1, so Nothing and -1 both
                ' give the blank record. For example, Nothing becomes -1 while 8 stays 8.
                If .ID <> If(PackrunChargeTypeId, -1) Then
                    If If(PackrunChargeTypeId, -1) = -1 Then
                        .AddNew()
                    Else
                        ' This branch is reached only when the key holds a value other than -1, so
                        ' the Nullable passed here always has a value.
                        Dim openResult As IMethodResult = .OpenRecord(PackrunChargeTypeId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _packrunChargeType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunChargeType
        End Get
    End Property
    <DisplayName("Loading Complete")>
    <RadPropertyKey("[dbo].[TransPack]", "LoadingComplete")>
    <UIHint("CheckBox")>
    Public Property LoadingComplete As Nullable(Of Boolean)
        Get
            ' DBNull reads as False, not Nothing, but the setter stores Nothing as DBNull. Writing
            ' Nothing and reading back gives False, so callers cannot tell an unset flag from
            ' False.
            If IsDBNull(mDataRow.Item("LoadingComplete")) Then
                Return False
            Else
                Return mDataRow.Item("LoadingComplete")
            End If
        End Get
        Set(value As Nullable(Of Boolean))
            If value Is Nothing Then
                mDataRow.Item("LoadingComplete") = DBNull.Value
            Else
                ' Assigning a Nullable(Of Boolean) that holds a value boxes the plain Boolean, so
                ' the column receives True or False.
                mDataRow.Item("LoadingComplete") = value
            End If
        End Set
    End Property
    <DisplayName("In Progress")>
    <RadPropertyKey("[dbo].[TransPack]", "InProgress")>
    <UIHint("CheckBox")>
    Public Property InProgress As Nullable(Of Boolean)
        Get
            ' Same rule as LoadingComplete: DBNull reads as False, although Nothing is written as
            ' DBNull.
            If IsDBNull(mDataRow.Item("InProgress")) Then
                Return False
            Else
                Return mDataRow.Item("InProgress")
            End If
        End Get
        Set(value As Nullable(Of Boolean))
            If value Is Nothing Then
                mDataRow.Item("InProgress") = DBNull.Value
            Else
                ' Same boxing as LoadingComplete: only True, False or DBNull ever reach the
                ' column.
                mDataRow.Item("InProgress") = value
            End If
        End Set
    End Property
    <DisplayName("Packaging Trans Type")>
    <RadPropertyKey("[dbo].[TransPack]", "PackagingTransTypeId")>
    Public Property PackagingTransTypeId As Nullable(Of Integer)
        Get
            ' DBNull maps to Nothing and Nothing back to DBNull, so an unset type round-trips as
            ' null.
            If IsDBNull(mDataRow.Item("PackagingTransTypeId")) Then
                ' Unlike FieldPackQualityId, a null stays distinct from 0 here.
                Return Nothing
            Else
                Return mDataRow.Item("PackagingTransTypeId")
            End If
        End Get
        Set(value As Nullable(Of Integer))
            If value Is Nothing Then
                mDataRow.Item("PackagingTransTypeId") = DBNull.Value
            Else
                mDataRow.Item("PackagingTransTypeId") = value
            End If
        End Set
    End Property
    <DisplayName("External Pack Number")>
    <RadPropertyKey("[dbo].[TransPack]", "ExternalPackNumber")>
    <StringLength(20)>
    Public Property ExternalPackNumber As String
        Get
            ' DBNull reads as an empty string, so this getter never returns Nothing. Values
            ' written through the setter are trimmed first.
            If IsDBNull(mDataRow.Item("ExternalPackNumber")) Then
                Return ""
            End If
            ' Trace: a column holding "X9" returns "X9", and a DBNull column returns "" from the
            ' branch above.
            Return mDataRow("ExternalPackNumber")
        End Get
        Set(value As String)
            ' Trim(Nothing) stores "". After Nothing is assigned, the getter returns "" from the
            ' stored value rather than from the DBNull branch.
            mDataRow("ExternalPackNumber") = Trim(value)
        End Set
    End Property
    <DisplayName("Field Pack Quality")>
    <RadPropertyKey("[dbo].[TransPack]", "FieldPackQualityId")>
    <RadListFilter(enableFilteringOnClass:=True, notDerivedFromClass:=0)>
    Public Property FieldPackQualityId As Integer
        Get
            ' DBNull reads as 0, but the setter always writes the integer itself. Once a value is
            ' assigned through this property, the column holds 0 rather than DBNull. TempPalletId,
            ' DebitNoteId, PrintingStationAreaId and OldFieldPackQualityId below follow the same
            ' rule.
            If IsDBNull(mDataRow.Item("FieldPackQualityId")) Then
                Return 0
            Else
                Return mDataRow.Item("FieldPackQualityId")
            End If
        End Get
        Set(value As Integer)
            mDataRow.Item("FieldPackQualityId") = value
        End Set
    End Property
    <DisplayName("Temp Pallet")>
    <RadPropertyKey("[dbo].[TransPack]", "TempPalletId")>
    <RadListFilter(enableFilteringOnClass:=True, notDerivedFromClass:=0)>
    Public Property TempPalletId As Integer
        Get
            ' A result of 0 means either DBNull or a stored 0; this property cannot tell them
            ' apart.
            If IsDBNull(mDataRow.Item("TempPalletId")) Then
                Return 0
            Else
                Return mDataRow.Item("TempPalletId")
            End If
        End Get
        Set(value As Integer)
            mDataRow.Item("TempPalletId") = value
        End Set
    End Property
    <DisplayName("Temp Pallet")>
    <RadPropertyKey("[dbo].[TransPack]", "DebitNoteId")>
    <RadListFilter(enableFilteringOnClass:=True, notDerivedFromClass:=0)>
    Public Property DebitNoteId As Integer
        Get
            ' Same 0-for-DBNull rule as TempPalletId. A caller that reads 0 cannot tell whether a
            ' debit note was never set or was set to 0.
            If IsDBNull(mDataRow.Item("DebitNoteId")) Then
                Return 0
            Else
                Return mDataRow.Item("DebitNoteId")
            End If
        End Get
        Set(value As Integer)
            mDataRow.Item("DebitNoteId") = value
        End Set
    End Property
    <DisplayName("Fair Trade")>
    <RadPropertyKey("[dbo].[TransPack]", "FairTrade")>
    <RadListFilter(enableFilteringOnClass:=True, notDerivedFromClass:=0)>
    Public Property FairTrade As Nullable(Of Boolean)
        Get
            ' This flag has three states: DBNull reads as Nothing. LoadingComplete and InProgress
            ' instead read DBNull as False.
            If IsDBNull(mDataRow.Item("FairTrade")) Then
                Return Nothing
            Else
                Return mDataRow.Item("FairTrade")
            End If
        End Get
        Set(value As Nullable(Of Boolean))
            ' CObj makes both branches Object, so the If operator yields Object. True or False is
            ' stored as a Boolean, and Nothing is stored as DBNull.
            mDataRow.Item("FairTrade") = If(value.HasValue, CObj(value.Value), DBNull.Value)
        End Set
    End Property
    <DisplayName("Printing Station Area")>
    <RadPropertyKey("[dbo].[TransPack]", "PrintingStationAreaId")>
    <RadListFilter(enableFilteringOnClass:=True, notDerivedFromClass:=0)>
    Public Property PrintingStationAreaId As Integer
        Get
            If IsDBNull(mDataRow.Item("PrintingStationAreaId")) Then
                Return 0
            Else
                ' Reached only for a non-null column; the Object value is converted to Integer on
                ' return.
                Return mDataRow.Item("PrintingStationAreaId")
            End If
        End Get
        Set(value As Integer)
            mDataRow.Item("PrintingStationAreaId") = value
        End Set
    End Property
    <DisplayName("Old Field Pack Quality")>
    <RadPropertyKey("[dbo].[TransPack]", "OldFieldPackQualityId")>
    <RadListFilter(enableFilteringOnClass:=True, notDerivedFromClass:=0)>
    Public Property OldFieldPackQualityId As Integer
        Get
            ' Read and written independently of FieldPackQualityId; no code here copies one column
            ' into the other.
            If IsDBNull(mDataRow.Item("OldFieldPackQualityId")) Then
                Return 0
            Else
                Return mDataRow.Item("OldFieldPackQualityId")
            End If
        End Get
        Set(value As Integer)
            mDataRow.Item("OldFieldPackQualityId") = value
        End Set
    End Property
End Class
