' Maps the general and EDI columns of one Facility data row onto typed properties that read and
' write the shared mDataRow, and pairs each foreign-key ID with a read-only property that returns
' the related business object. Those related objects are built lazily with this Facility's
' mSysArgs and mDbTransaction and cached in private fields. On every get, the cached object's ID
' is compared with the current key: a key of -1 resets the object to a new record, any other
' changed key reloads it through OpenRecord, and a failed load clears the cache and throws.
' Setting an ID property therefore takes effect on the next read of its object, not at assignment.
' Attributes on each property give the column name, display name, required message, length limit
' and editor hint used for data binding.
Option Explicit On
Option Strict On

Imports Torvovia.Interfaces

Partial Public Class Facility
    Inherits Torvovia.Core.BaseBusinessClass

#Region " Data-bound properties "

#Region "  Tab - 'General' "

    ''' <summary>
    ''' Returns the Grader that matches GraderId and reloads only when the key has changed. Trace:
    ''' the first read with GraderId 42 creates a blank Grader, sees that its ID differs from 42 and
    ''' opens record 42. A later read, while .ID still equals 42, skips the reload and returns the
    ''' cached object. After GraderId is set to 57, the next read reopens the same instance on 57.
    ''' After it is set to -1, the instance is reset by AddNew. Every other related-object property
    ''' below follows this same sequence.
    ''' </summary>
    Public ReadOnly Property Grader As Grader
        Get
            If _grader Is Nothing Then
                ' The related object is constructed with this Facility's mSysArgs and the same
                ' mDbTransaction object. AddNew puts it into a blank state before the key
                ' comparison below.
                _grader = New Grader(mSysArgs, mDbTransaction)
                _grader.AddNew()
            End If
            With _grader
                ' CInt converts the object's ID so it can be compared with the Int32 key. This
                ' comparison is the only staleness check, so changing GraderId without reading
                ' this property leaves the cached Grader on the old record until the next get.
                Dim newGraderId As Integer = CInt(.ID)
                ' -1 is the key value meaning no linked grader, and it is never passed to
                ' OpenRecord.
                Const INVALID_ID As Integer = -1
                If newGraderId <> GraderId Then
                    If GraderId = INVALID_ID Then
                        ' With no linked record, the cached object is reset to a blank record
                        ' rather than set to Nothing, so a get that does not throw always returns
                        ' an object.
                        .AddNew()
                    Else
                        ' Reuses the cached instance: OpenRecord loads GraderId into it, rather
                        ' than a new Grader being created each time the key changes.
                        Dim openResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(GraderId)
                        If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next get starts again
                            ' from a new blank object. The With block still holds its own
                            ' reference, so .ClassNameAsWords in the message reads from the object
                            ' that failed, even though the field is now Nothing.
                            _grader = Nothing
                            ' The message joins the class name in words with the error text
                            ' returned by OpenRecord, and the exception propagates out of the
                            ' property read.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _grader
        End Get
    End Property

    ''' <summary>
    ''' Required and MultilineText only guide validation and the editor; the setter checks neither.
    ''' </summary>
    <RadPropertyKey("[dbo].[Facility]", "LabelAddressText"), System.ComponentModel.DisplayName("Label Address Text")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Label Address Text is required"), System.ComponentModel.DataAnnotations.DataType(System.ComponentModel.DataAnnotations.DataType.MultilineText)>
    Public Property LabelAddressText() As String
        Get
            ' CStr of a DBNull value raises InvalidCastException, so this getter needs the column
            ' to hold a string. Of the getters in this file, only Logo checks for DBNull.
            Return CStr(mDataRow("LabelAddressText"))
        End Get
        Set(value As String)
            ' Trim strips leading and trailing spaces, so "  12 Main St  " is stored as "12 Main
            ' St". Trim(Nothing) yields an empty string, so Nothing is stored as "" rather than
            ' DBNull.
            mDataRow("LabelAddressText") = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Facility]", "AutoTransfer"), System.ComponentModel.DisplayName("Auto Transfer")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property AutoTransfer() As Boolean
        Get
            ' CBool needs a non-null value: a DBNull in this column raises InvalidCastException,
            ' as it does in each of the other flag getters in this file.
            Return CBool(mDataRow("AutoTransfer"))
        End Get
        Set(value As Boolean)
            mDataRow("AutoTransfer") = value
        End Set
    End Property

    ''' <summary>
    ''' Key for TransferToFacility. A value of -1 makes that property return a blank Facility
    ''' instead of opening a record.
    ''' </summary>
    <RadPropertyKey("[dbo].[Facility]", "TransferToFacilityId"), System.ComponentModel.DisplayName("Transfer To")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Transfer To is required"), System.ComponentModel.DataAnnotations.UIHint("DDLFacilitys")>
    Public Property TransferToFacilityId() As Int32
        Get
            Return CInt(mDataRow("TransferToFacilityId"))
        End Get
        Set(value As Int32)
            ' Assigning here does not reload TransferToFacility; the cached object is reconciled
            ' with this key on its next get.
            mDataRow("TransferToFacilityId") = value
        End Set
    End Property
    ''' <summary>
    ''' Loads the transfer target into a second Facility instance built on the same mSysArgs and
    ''' mDbTransaction. Even when TransferToFacilityId equals this record's own ID, the returned
    ''' object is a different instance from Me.
    ''' </summary>
    Public ReadOnly Property TransferToFacility As Facility
        Get
            If _transferToFacility Is Nothing Then
                _transferToFacility = New Facility(mSysArgs, mDbTransaction)
                _transferToFacility.AddNew()
            End If
            With _transferToFacility
                Dim newId As Int32 = CInt(.ID)
                Const INVALID_ID As Integer = -1
                ' This uses the same staleness test as Grader. With TransferToFacilityId 7 and the
                ' cached Facility already on 7, nothing is loaded; after the key changes to 9, the
                ' cached instance is reopened on 9.
                If newId <> TransferToFacilityId Then
                    If TransferToFacilityId = INVALID_ID Then
                        .AddNew()
                    Else
                        Dim openResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(TransferToFacilityId)
                        If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the field first means a retry after a failed load creates a
                            ' fresh Facility, rather than reusing one that OpenRecord left in an
                            ' unknown state.
                            _transferToFacility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _transferToFacility
        End Get
    End Property

    <RadPropertyKey("[dbo].[Facility]", "FreightPayeeCode"), System.ComponentModel.DisplayName("Freight Payee Code")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Freight Payee Code is required"), System.ComponentModel.DataAnnotations.StringLength(10)>
    Public Property FreightPayeeCode() As String
        Get
            ' Like the other string getters, this one needs a non-null column value.
            Return CStr(mDataRow("FreightPayeeCode"))
        End Get
        Set(value As String)
            ' The setter does not check the 10-character StringLength limit itself; it only trims,
            ' so "  AB12  " becomes "AB12".
            mDataRow("FreightPayeeCode") = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Facility]", "AutoLoadAndTransfer"), System.ComponentModel.DisplayName("Auto Load And Transfer")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property AutoLoadAndTransfer() As Boolean
        Get
            Return CBool(mDataRow("AutoLoadAndTransfer"))
        End Get
        Set(value As Boolean)
            mDataRow("AutoLoadAndTransfer") = value
        End Set
    End Property

    <RadPropertyKey("[dbo].[Facility]", "WeightOnInwardsReceipt"), System.ComponentModel.DisplayName("Weight On Inwards Receipt")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property WeightOnInwardsReceipt() As Boolean
        Get
            Return CBool(mDataRow("WeightOnInwardsReceipt"))
        End Get
        Set(value As Boolean)
            mDataRow("WeightOnInwardsReceipt") = value
        End Set
    End Property

    <RadPropertyKey("[dbo].[Facility]", "EnableSiteToSiteTransfers"), System.ComponentModel.DisplayName("Enable Site To Site Transfers")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property EnableSiteToSiteTransfers() As Boolean
        Get
            Return CBool(mDataRow("EnableSiteToSiteTransfers"))
        End Get
        Set(value As Boolean)
            mDataRow("EnableSiteToSiteTransfers") = value
        End Set
    End Property

    <RadPropertyKey("[dbo].[Facility]", "AccountingBranchId"), System.ComponentModel.DisplayName("Accounting Branch")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Accounting Branch is required"), System.ComponentModel.DataAnnotations.UIHint("DDLAccountingBranchs"), RadListFilter(True, 0)>
    Public Property AccountingBranchId() As Int32
        Get
            ' The column is read on each call, so AccountingBranch always compares its cached
            ' object against the row's current value.
            Return CInt(mDataRow("AccountingBranchId"))
        End Get
        Set(value As Int32)
            mDataRow("AccountingBranchId") = value
        End Set
    End Property
    ''' <summary>
    ''' This follows the same load-on-key-change pattern. An open failure leaves _accountingBranch
    ''' as Nothing and raises ApplicationException carrying OpenRecord's error message, so the
    ''' property read itself can throw.
    ''' </summary>
    Public ReadOnly Property AccountingBranch As AccountingBranch
        Get
            If _accountingBranch Is Nothing Then
                _accountingBranch = New AccountingBranch(mSysArgs, mDbTransaction)
                _accountingBranch.AddNew()
            End If
            With _accountingBranch
                Dim newId As Int32 = CInt(.ID)
                Const INVALID_ID As Integer = -1
                If newId <> AccountingBranchId Then
                    If AccountingBranchId = INVALID_ID Then
                        .AddNew()
                    Else
                        Dim openResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(AccountingBranchId)
                        If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _accountingBranch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _accountingBranch
        End Get
    End Property

    <RadPropertyKey("[dbo].[Facility]", "MarketCreditSystemCode"), System.ComponentModel.DisplayName("Market Credit System Code")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Market Credit System Code is required"), System.ComponentModel.DataAnnotations.StringLength(20)>
    Public Property MarketCreditSystemCode() As String
        Get
            Return CStr(mDataRow("MarketCreditSystemCode"))
        End Get
        Set(value As String)
            mDataRow("MarketCreditSystemCode") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The column is spelled "LocationRoomID" while the property is LocationRoomId. The attribute
    ''' and both accessors use the column spelling, so renaming the column means changing all three
    ''' together.
    ''' </summary>
    <RadPropertyKey("[dbo].[Facility]", "LocationRoomID"), System.ComponentModel.DisplayName("Location Room")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Location Room is required"), System.ComponentModel.DataAnnotations.UIHint("DDLLocationRooms"), RadListFilter(True, 0)>
    Public Property LocationRoomId() As Int32
        Get
            Return CInt(mDataRow("LocationRoomID"))
        End Get
        Set(value As Int32)
            mDataRow("LocationRoomID") = value
        End Set
    End Property
    ''' <summary>
    ''' Keyed by LocationRoomId: a key of -1 resets the cached LocationRoom with AddNew, and any
    ''' other changed key reopens that same instance.
    ''' </summary>
    Public ReadOnly Property LocationRoom As LocationRoom
        Get
            If _locationRoom Is Nothing Then
                _locationRoom = New LocationRoom(mSysArgs, mDbTransaction)
                _locationRoom.AddNew()
            End If
            With _locationRoom
                Dim newId As Int32 = CInt(.ID)
                Const INVALID_ID As Integer = -1
                If newId <> LocationRoomId Then
                    If LocationRoomId = INVALID_ID Then
                        .AddNew()
                    Else
                        Dim openResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(LocationRoomId)
                        If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _locationRoom = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _locationRoom
        End Get
    End Property

    <RadPropertyKey("[dbo].[Facility]", "UseDetailsForDocs"), System.ComponentModel.DisplayName("Use Details For Docs")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property UseDetailsForDocs() As Boolean
        Get
            Return CBool(mDataRow("UseDetailsForDocs"))
        End Get
        Set(value As Boolean)
            mDataRow("UseDetailsForDocs") = value
        End Set
    End Property

    ''' <summary>
    ''' VB Trim removes only space characters at the ends, so a trailing line break in this
    ''' multi-line text is kept.
    ''' </summary>
    <RadPropertyKey("[dbo].[Facility]", "ReportAddress"), System.ComponentModel.DisplayName("Report Address")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Report Address is required"), System.ComponentModel.DataAnnotations.DataType(System.ComponentModel.DataAnnotations.DataType.MultilineText)>
    Public Property ReportAddress() As String
        Get
            Return CStr(mDataRow("ReportAddress"))
        End Get
        Set(value As String)
            mDataRow("ReportAddress") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Phone, Fax, Email and WebAddress share one shape: a trimmed string with a Required message
    ''' and a 50-character StringLength, stored in a column whose name matches the property.
    ''' </summary>
    <RadPropertyKey("[dbo].[Facility]", "Phone"), System.ComponentModel.DisplayName("Phone")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Phone is required"), System.ComponentModel.DataAnnotations.StringLength(50)>
    Public Property Phone() As String
        Get
            Return CStr(mDataRow("Phone"))
        End Get
        Set(value As String)
            mDataRow("Phone") = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Facility]", "Fax"), System.ComponentModel.DisplayName("Fax")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Fax is required"), System.ComponentModel.DataAnnotations.StringLength(50)>
    Public Property Fax() As String
        Get
            Return CStr(mDataRow("Fax"))
        End Get
        Set(value As String)
            mDataRow("Fax") = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Facility]", "Email"), System.ComponentModel.DisplayName("Email")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Email is required"), System.ComponentModel.DataAnnotations.StringLength(50)>
    Public Property Email() As String
        Get
            Return CStr(mDataRow("Email"))
        End Get
        Set(value As String)
            mDataRow("Email") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The Url DataType attribute only marks the value for display and validation; the setter
    ''' stores any trimmed text, whether or not it forms a URL.
    ''' </summary>
    <RadPropertyKey("[dbo].[Facility]", "WebAddress"), System.ComponentModel.DisplayName("Web Address")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Web Address is required"), System.ComponentModel.DataAnnotations.StringLength(50), System.ComponentModel.DataAnnotations.DataType(System.ComponentModel.DataAnnotations.DataType.Url)>
    Public Property WebAddress() As String
        Get
            Return CStr(mDataRow("WebAddress"))
        End Get
        Set(value As String)
            mDataRow("WebAddress") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' The property is cased GstNumber, but the column and display name are "GSTNumber". The string
    ''' literals, not the property name, must match the table column.
    ''' </summary>
    <RadPropertyKey("[dbo].[Facility]", "GSTNumber"), System.ComponentModel.DisplayName("GSTNumber")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="GSTNumber is required"), System.ComponentModel.DataAnnotations.StringLength(50)>
    Public Property GstNumber() As String
        Get
            Return CStr(mDataRow("GSTNumber"))
        End Get
        Set(value As String)
            mDataRow("GSTNumber") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' As with GstNumber, the literal "ABNNumber" is the name the data row is indexed by.
    ''' </summary>
    <RadPropertyKey("[dbo].[Facility]", "ABNNumber"), System.ComponentModel.DisplayName("ABNNumber")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="ABNNumber is required"), System.ComponentModel.DataAnnotations.StringLength(50)>
    Public Property AbnNumber() As String
        Get
            Return CStr(mDataRow("ABNNumber"))
        End Get
        Set(value As String)
            mDataRow("ABNNumber") = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Facility]", "Logo"), System.ComponentModel.DisplayName("Logo")>
    Public Property Logo() As Byte()
        Get
            ' Logo is the only column in this file whose getter checks for DBNull: a stored DBNull
            ' is returned as Nothing instead of failing the cast.
            If IsDBNull(mDataRow("Logo")) Then
                Return Nothing
            Else
                ' DirectCast performs no conversion, so the stored value must already be a Byte
                ' array.
                Return DirectCast(mDataRow("Logo"), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow("Logo") = value
        End Set
    End Property

    <RadPropertyKey("[dbo].[Facility]", "BankDetails"), System.ComponentModel.DisplayName("Bank Details")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Bank Details is required"), System.ComponentModel.DataAnnotations.DataType(System.ComponentModel.DataAnnotations.DataType.MultilineText)>
    Public Property BankDetails() As String
        Get
            ' This is trimmed at both ends like ReportAddress, with internal line breaks left as
            ' entered.
            Return CStr(mDataRow("BankDetails"))
        End Get
        Set(value As String)
            mDataRow("BankDetails") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' DISPLAY_FIELDNAME supplies the column for the attribute, the getter and the setter alike, so
    ''' RepName follows whatever column that constant names rather than a literal.
    ''' </summary>
    <RadPropertyKey("[dbo].[Facility]", DISPLAY_FIELDNAME), System.ComponentModel.DisplayName("Rep Name")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Rep Name is required"), System.ComponentModel.DataAnnotations.StringLength(50)>
    Public Property RepName() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <RadPropertyKey("[dbo].[Facility]", "SpecifyTransferValidation"), System.ComponentModel.DisplayName("Specify Transfer Validation")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property SpecifyTransferValidation() As Boolean
        Get
            ' SpecifyTransferValidation and StrictTransferValidation are stored as independent
            ' flags; neither accessor reads or changes the other.
            Return CBool(mDataRow("SpecifyTransferValidation"))
        End Get
        Set(value As Boolean)
            mDataRow("SpecifyTransferValidation") = value
        End Set
    End Property

    <RadPropertyKey("[dbo].[Facility]", "StrictTransferValidation"), System.ComponentModel.DisplayName("Strict Transfer Validation")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property StrictTransferValidation() As Boolean
        Get
            Return CBool(mDataRow("StrictTransferValidation"))
        End Get
        Set(value As Boolean)
            mDataRow("StrictTransferValidation") = value
        End Set
    End Property

    ''' <summary>
    ''' Key for Region. The getter reads the row on every call, so Region sees a new value as soon
    ''' as it is assigned here.
    ''' </summary>
    <RadPropertyKey("[dbo].[Facility]", "RegionId"), System.ComponentModel.DisplayName("Region")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Region is required"), System.ComponentModel.DataAnnotations.UIHint("DDLRegions"), RadListFilter(True, 0)>
    Public Property RegionId() As Int32
        Get
            Return CInt(mDataRow("RegionId"))
        End Get
        Set(value As Int32)
            mDataRow("RegionId") = value
        End Set
    End Property
    ''' <summary>
    ''' A key of -1 gives a blank Region; any other key that differs from the cached ID reopens the
    ''' cached instance; an OpenRecord failure clears _region and throws.
    ''' </summary>
    Public ReadOnly Property Region As Region
        Get
            If _region Is Nothing Then
                _region = New Region(mSysArgs, mDbTransaction)
                _region.AddNew()
            End If
            With _region
                Dim newId As Int32 = CInt(.ID)
                Const INVALID_ID As Integer = -1
                If newId <> RegionId Then
                    If RegionId = INVALID_ID Then
                        .AddNew()
                    Else
                        Dim openResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(RegionId)
                        If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _region = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _region
        End Get
    End Property

#End Region

#Region "  Tab - 'EDI' "

    ''' <summary>
    ''' The EDI tab holds three custom file format keys and three delivery method keys, each paired
    ''' with its own cached object, plus three enable flags.
    ''' </summary>
    <RadPropertyKey("[dbo].[Facility]", "InwardsCustomFileFormatId"), System.ComponentModel.DisplayName("Inwards Custom File Format")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Inwards Custom File Format is required"), System.ComponentModel.DataAnnotations.UIHint("DDLCustomFileFormats")>
    Public Property InwardsCustomFileFormatId() As Int32
        Get
            Return CInt(mDataRow("InwardsCustomFileFormatId"))
        End Get
        Set(value As Int32)
            mDataRow("InwardsCustomFileFormatId") = value
        End Set
    End Property
    ''' <summary>
    ''' Inwards, despatch and packrun formats each keep their own CustomFileFormat field. Two keys
    ''' naming the same ID still load two separate instances, and reloading one never disturbs the
    ''' others.
    ''' </summary>
    Public ReadOnly Property InwardsCustomFileFormat As CustomFileFormat
        Get
            If _inwardsCustomFileFormat Is Nothing Then
                _inwardsCustomFileFormat = New CustomFileFormat(mSysArgs, mDbTransaction)
                _inwardsCustomFileFormat.AddNew()
            End If
            With _inwardsCustomFileFormat
                Dim newId As Int32 = CInt(.ID)
                Const INVALID_ID As Integer = -1
                If newId <> InwardsCustomFileFormatId Then
                    If InwardsCustomFileFormatId = INVALID_ID Then
                        .AddNew()
                    Else
                        Dim openResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(InwardsCustomFileFormatId)
                        If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _inwardsCustomFileFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inwardsCustomFileFormat
        End Get
    End Property

    ''' <summary>
    ''' This flag is stored independently of the format and delivery keys; these accessors do not
    ''' require those keys to be set when it is true.
    ''' </summary>
    <RadPropertyKey("[dbo].[Facility]", "EnableInwardsReceiptEdi"), System.ComponentModel.DisplayName("Enable Inwards Receipt Edi")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property EnableInwardsReceiptEdi() As Boolean
        Get
            Return CBool(mDataRow("EnableInwardsReceiptEdi"))
        End Get
        Set(value As Boolean)
            mDataRow("EnableInwardsReceiptEdi") = value
        End Set
    End Property

    ''' <summary>
    ''' The display name reads "Import", but the column and property are the despatch custom file
    ''' format key that DespatchCustomFileFormat resolves.
    ''' </summary>
    <RadPropertyKey("[dbo].[Facility]", "DespatchCustomFileFormatId"), System.ComponentModel.DisplayName("Despatch Custom File Import")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Despatch Custom File Import is required"), System.ComponentModel.DataAnnotations.UIHint("DDLCustomFileFormats")>
    Public Property DespatchCustomFileFormatId() As Int32
        Get
            Return CInt(mDataRow("DespatchCustomFileFormatId"))
        End Get
        Set(value As Int32)
            mDataRow("DespatchCustomFileFormatId") = value
        End Set
    End Property
    ''' <summary>
    ''' This is a separate CustomFileFormat cache from the inwards one, synchronised with
    ''' DespatchCustomFileFormatId on each get.
    ''' </summary>
    Public ReadOnly Property DespatchCustomFileFormat As CustomFileFormat
        Get
            If _despatchCustomFileFormat Is Nothing Then
                _despatchCustomFileFormat = New CustomFileFormat(mSysArgs, mDbTransaction)
                _despatchCustomFileFormat.AddNew()
            End If
            With _despatchCustomFileFormat
                Dim newId As Int32 = CInt(.ID)
                Const INVALID_ID As Integer = -1
                If newId <> DespatchCustomFileFormatId Then
                    If DespatchCustomFileFormatId = INVALID_ID Then
                        .AddNew()
                    Else
                        Dim openResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(DespatchCustomFileFormatId)
                        If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _despatchCustomFileFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatchCustomFileFormat
        End Get
    End Property

    <RadPropertyKey("[dbo].[Facility]", "EnableDespatchEdi"), System.ComponentModel.DisplayName("Enable Despatch Edi")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property EnableDespatchEdi() As Boolean
        Get
            Return CBool(mDataRow("EnableDespatchEdi"))
        End Get
        Set(value As Boolean)
            mDataRow("EnableDespatchEdi") = value
        End Set
    End Property

    ''' <summary>
    ''' Key for InwardsEdiDeliveryMethod. As with the other keys, -1 means no method, and the
    ''' related getter then returns a blank object.
    ''' </summary>
    <RadPropertyKey("[dbo].[Facility]", "InwardsEdiDeliveryMethodId"), System.ComponentModel.DisplayName("Inwards Edi Delivery Method")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Inwards Edi Delivery Method is required"), System.ComponentModel.DataAnnotations.UIHint("DDLEdiDeliveryMethods")>
    Public Property InwardsEdiDeliveryMethodId() As Int32
        Get
            Return CInt(mDataRow("InwardsEdiDeliveryMethodId"))
        End Get
        Set(value As Int32)
            mDataRow("InwardsEdiDeliveryMethodId") = value
        End Set
    End Property
    ''' <summary>
    ''' Inwards, despatch and packrun delivery methods each cache their own EdiDeliveryMethod, so a
    ''' change to one key reloads only its own object.
    ''' </summary>
    Public ReadOnly Property InwardsEdiDeliveryMethod As EdiDeliveryMethod
        Get
            If _inwardsEdiDeliveryMethod Is Nothing Then
                _inwardsEdiDeliveryMethod = New EdiDeliveryMethod(mSysArgs, mDbTransaction)
                _inwardsEdiDeliveryMethod.AddNew()
            End If
            With _inwardsEdiDeliveryMethod
                Dim newId As Int32 = CInt(.ID)
                Const INVALID_ID As Integer = -1
                If newId <> InwardsEdiDeliveryMethodId Then
                    If InwardsEdiDeliveryMethodId = INVALID_ID Then
                        .AddNew()
                    Else
                        Dim openResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(InwardsEdiDeliveryMethodId)
                        If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _inwardsEdiDeliveryMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inwardsEdiDeliveryMethod
        End Get
    End Property

    <RadPropertyKey("[dbo].[Facility]", "EnablePackrunEdi"), System.ComponentModel.DisplayName("Enable Packrun Edi")>
    <System.ComponentModel.DataAnnotations.UIHint("CheckBox")>
    Public Property EnablePackrunEdi() As Boolean
        Get
            Return CBool(mDataRow("EnablePackrunEdi"))
        End Get
        Set(value As Boolean)
            mDataRow("EnablePackrunEdi") = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a new value here takes effect in DespatchEdiDeliveryMethod only on its next get,
    ''' when the IDs are compared.
    ''' </summary>
    <RadPropertyKey("[dbo].[Facility]", "DespatchEdiDeliveryMethodId"), System.ComponentModel.DisplayName("Despatch Edi Delivery Method")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Despatch Edi Delivery Method is required"), System.ComponentModel.DataAnnotations.UIHint("DDLEdiDeliveryMethods")>
    Public Property DespatchEdiDeliveryMethodId() As Int32
        Get
            Return CInt(mDataRow("DespatchEdiDeliveryMethodId"))
        End Get
        Set(value As Int32)
            mDataRow("DespatchEdiDeliveryMethodId") = value
        End Set
    End Property
    ''' <summary>
    ''' On an open failure the field is cleared before throwing, so a later get retries from a new
    ''' blank EdiDeliveryMethod.
    ''' </summary>
    Public ReadOnly Property DespatchEdiDeliveryMethod As EdiDeliveryMethod
        Get
            If _despatchEdiDeliveryMethod Is Nothing Then
                _despatchEdiDeliveryMethod = New EdiDeliveryMethod(mSysArgs, mDbTransaction)
                _despatchEdiDeliveryMethod.AddNew()
            End If
            With _despatchEdiDeliveryMethod
                Dim newId As Int32 = CInt(.ID)
                Const INVALID_ID As Integer = -1
                If newId <> DespatchEdiDeliveryMethodId Then
                    If DespatchEdiDeliveryMethodId = INVALID_ID Then
                        .AddNew()
                    Else
                        Dim openResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(DespatchEdiDeliveryMethodId)
                        If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _despatchEdiDeliveryMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _despatchEdiDeliveryMethod
        End Get
    End Property

    <RadPropertyKey("[dbo].[Facility]", "PackrunCustomFileFormatId"), System.ComponentModel.DisplayName("Packrun Custom File Import")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packrun Custom File Import is required"), System.ComponentModel.DataAnnotations.UIHint("DDLCustomFileFormats")>
    Public Property PackrunCustomFileFormatId() As Int32
        Get
            Return CInt(mDataRow("PackrunCustomFileFormatId"))
        End Get
        Set(value As Int32)
            mDataRow("PackrunCustomFileFormatId") = value
        End Set
    End Property
    ''' <summary>
    ''' The packrun format object is compared with PackrunCustomFileFormatId on every read, so
    ''' switching the key between reads swaps the record loaded into the same instance.
    ''' </summary>
    Public ReadOnly Property PackrunCustomFileFormat As CustomFileFormat
        Get
            If _packrunCustomFileFormat Is Nothing Then
                _packrunCustomFileFormat = New CustomFileFormat(mSysArgs, mDbTransaction)
                _packrunCustomFileFormat.AddNew()
            End If
            With _packrunCustomFileFormat
                Dim newId As Int32 = CInt(.ID)
                Const INVALID_ID As Integer = -1
                If newId <> PackrunCustomFileFormatId Then
                    If PackrunCustomFileFormatId = INVALID_ID Then
                        .AddNew()
                    Else
                        Dim openResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(PackrunCustomFileFormatId)
                        If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _packrunCustomFileFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunCustomFileFormat
        End Get
    End Property

    <RadPropertyKey("[dbo].[Facility]", "PackrunEdiDeliveryMethodId"), System.ComponentModel.DisplayName("Packrun Edi Delivery Method")>
    <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packrun Edi Delivery Method is required"), System.ComponentModel.DataAnnotations.UIHint("DDLEdiDeliveryMethods")>
    Public Property PackrunEdiDeliveryMethodId() As Int32
        Get
            Return CInt(mDataRow("PackrunEdiDeliveryMethodId"))
        End Get
        Set(value As Int32)
            mDataRow("PackrunEdiDeliveryMethodId") = value
        End Set
    End Property
    ''' <summary>
    ''' This completes the related-object properties; like each of them, it either returns a
    ''' non-Nothing object matching its key or throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property PackrunEdiDeliveryMethod As EdiDeliveryMethod
        Get
            If _packrunEdiDeliveryMethod Is Nothing Then
                _packrunEdiDeliveryMethod = New EdiDeliveryMethod(mSysArgs, mDbTransaction)
                _packrunEdiDeliveryMethod.AddNew()
            End If
            With _packrunEdiDeliveryMethod
                Dim newId As Int32 = CInt(.ID)
                Const INVALID_ID As Integer = -1
                If newId <> PackrunEdiDeliveryMethodId Then
                    If PackrunEdiDeliveryMethodId = INVALID_ID Then
                        .AddNew()
                    Else
                        Dim openResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(PackrunEdiDeliveryMethodId)
                        If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _packrunEdiDeliveryMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunEdiDeliveryMethod
        End Get
    End Property

#End Region

#End Region

End Class
