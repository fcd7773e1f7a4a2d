''' <summary>
''' Maps one row of the CreditNoteOperationalCost table onto a business object kept in a single
''' DataRow (mDataRow), with typed properties over its columns and lazily loaded CreditNote,
''' SundryCostType and Vendor objects keyed by the foreign-key columns. Saving runs local validation
''' and then a database duplicate and timestamp check. It then executes a parameterised INSERT, or
''' an UPDATE guarded by ConcurTimeStamp, and queues the parent credit note through
''' StoredCostsProcessQueue; local deletes end with the same queue step. For the ServiceClient and
''' None client types, saves, deletes, lists and generic operations go to DalvaVanProvider instead
''' of running SQL here. The nested FilterArguments class turns property assignments into filter
''' parameters for the open, list, count and delete methods, FieldNames holds the column names, and
''' the ICharacteristicParent members map cost IDs to credit note IDs and list characteristics.
''' </summary>
<Global.System.Runtime.Serialization.DataContractAttribute()> _
Public Class CreditNoteOperationalCost
    Inherits Torvovia.Core.BaseBusinessClass
    Implements Interfaces.ICharacteristicParent

    Public Const DISPLAY_FIELDNAME = "CreditNoteId"
    Public Const ClassNameToText As String = "Credit Note Operational Cost"
    Public Const TABLE_NAME As String = "[dbo].[CreditNoteOperationalCost]"
    ''' <summary>
    ''' Public switch read only by ValidateRecord: when True, a zero Quantity is not reported, while
    ''' the other required-value checks still run. Callers set it before SaveRecord, and it stays
    ''' set for later saves on the same object.
    ''' </summary>
    Public SkipZeroQuantityValidation As Boolean
    ''' <summary>
    ''' Cache behind the CreditNote property. It is reused while its ID equals CreditNoteId,
    ''' reopened when they differ, and set back to Nothing when an open fails so the next read
    ''' starts fresh.
    ''' </summary>
    Private _creditNote As CreditNote
    Private _sundryCostType As SundryCostType
    Private _vendor As Vendor
    ''' <summary>
    ''' Public switch read by ValidateRecordUsingDatabase. It removes the duplicate-row query only
    ''' for new objects; updates are always checked whatever its value.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Base query for ListAsDataTable when OptionalStringArgument is empty. The WHERE text built
    ''' from the filter and LIST_SQL_ORDER_BY are passed alongside it to CreateCommand, so the list
    ''' carries only the key and CreditNoteId, labelled [Credit Note].
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CreditNoteOperationalCostId, CreditNoteId As [Credit Note] FROM [dbo].[CreditNoteOperationalCost]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CreditNoteId"

    ''' <summary>
    ''' Hands generic base code the nested FilterArguments, so filters it builds carry this table's
    ''' name and the default DeletedDate parameter added by that class's constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New CreditNoteOperationalCost.FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property's member name into the column name used in filter expressions. Most
    ''' names map to themselves, ID becomes CreditNoteOperationalCostId, and GlCode becomes
    ''' "GLCode"; for example, a member named GlCode returns "GLCode". Any other member, such as
    ''' ParentId, CreditNote or Vendor, throws NotSupportedException, so a new column needs a case
    ''' here before it can appear in a filter expression.
    ''' </summary>
    Public Shared Overloads Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim pI As String = m.Name
        Dim sOut As String
        Select Case pI
            Case "ID"
                sOut = "CreditNoteOperationalCostId"
            Case DISPLAY_FIELDNAME
                sOut = DISPLAY_FIELDNAME
            Case "SundryCostTypeId"
                sOut = "SundryCostTypeId"
            Case "Quantity"
                sOut = "Quantity"
            Case "Rate"
                sOut = "Rate"
            Case "GstApplicable"
                sOut = "GstApplicable"
            Case "VendorId"
                sOut = "VendorId"
            Case "Comment"
                sOut = "Comment"
            Case "InvoiceNumber"
                sOut = "InvoiceNumber"
            Case "InvoiceDate"
                sOut = "InvoiceDate"
            Case "Paid"
                sOut = "Paid"
            Case "Reference"
                sOut = "Reference"
            Case "VendorRate"
                sOut = "VendorRate"
            Case "Exported"
                sOut = "Exported"
            Case "DeletedDate"
                sOut = "DeletedDate"
            Case "CreatedDateTime"
                sOut = "CreatedDateTime"
            Case "ConcurTimeStamp"
                sOut = "ConcurTimeStamp"
            Case "CreditToCustomer"
                sOut = "CreditToCustomer"
            Case "InternalCredit"
                sOut = "InternalCredit"
            Case "GlCode"
                sOut = "GLCode"
            Case "ChargeToCustomer"
                sOut = "ChargeToCustomer"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & pI & "' in filter expressions is not supported.")
        End Select
        Return sOut
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Reading ToString goes through UniqueDescription, which can open the related CreditNote and
    ''' SundryCostType records from the database and throws ApplicationException if either open
    ''' fails.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Built from the related objects, so every read may trigger the lazy loads below. The first
    ''' Length test sees an empty builder and adds nothing, so the text starts with the credit
    ''' note's UniqueDescription. ", " then goes before the cost type's UniqueDescription, the Rate
    ''' and the GlCode, and the credit note's CreditRef is appended after GlCode.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(CreditNote.UniqueDescription)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(SundryCostType.UniqueDescription)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(Rate)
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(GlCode)
            sb.Append(Me.CreditNote.CreditRef.ToString)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember name the CreditNoteId column while ValueMember names the key,
    ''' so bound lists show the credit note id but hand back the cost line's own id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "CreditNoteOperationalCostId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "CreditNoteOperationalCostId"
        End Get
    End Property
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
    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
    ''' <summary>
    ''' Wraps the key column: a DBNull key reads as 0, the same value the column defaults to in
    ''' mDataTableInit, and assigning Nothing or DBNull stores DBNull. OpenRecord, Clone, RecordData
    ''' and DeleteRecord all treat 0 as a record that has no saved id.
    ''' </summary>
    Public Overrides Property [ID]() As Object
        Get
            If IsDBNull(mDataRow("CreditNoteOperationalCostId")) Then
                Return 0
            End If
            Return mDataRow("CreditNoteOperationalCostId")
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("CreditNoteOperationalCostId") = DBNull.Value
            Else
                mDataRow("CreditNoteOperationalCostId") = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the column value directly, so it relies on the column never holding
    ''' DBNull. A fresh row holds -1 from the column default, which the CreditNote property takes to
    ''' mean no credit note is linked.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", DISPLAY_FIELDNAME), _
     System.ComponentModel.DisplayName("Credit Note"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Credit Note is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLCreditNotes"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property CreditNoteId() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily loads the parent CreditNote. The first read builds a blank instance sharing this
    ''' object's system arguments and transaction. Later reads return the cached instance while its
    ''' ID equals CreditNoteId and reopen it when they differ. For example, with CreditNoteId 42 a
    ''' second read returns the cached object without a query, and after CreditNoteId changes to 57
    ''' the next read opens record 57.
    ''' </summary>
    Public ReadOnly Property CreditNote() As CreditNote
        Get
            If _creditNote Is Nothing Then
                _creditNote = New CreditNote(mSysArgs, mDbTransaction)
                _creditNote.AddNew()
            End If
            With _creditNote
                If CInt(.ID) <> Me.CreditNoteId Then
                    ' -1 is the column default for an unset foreign key, so the cached object is
                    ' reset to a blank record instead of being looked up.
                    If Me.CreditNoteId = -1 Then
                        .AddNew()
                    Else
                        Dim mr As Torvovia.Interfaces.IMethodResult
                        mr = .OpenRecord(Me.CreditNoteId)
                        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before throwing, so a later read retries the
                            ' open instead of returning an instance left in an unknown state.
                            _creditNote = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _creditNote
        End Get
    End Property

    ''' <summary>
    ''' Like CreditNoteId, a fresh row holds -1 here from mDataTableInit. The value is also part of
    ''' the four-column key that ValidateRecordUsingDatabase checks for duplicates.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "SundryCostTypeId"), _
     System.ComponentModel.DisplayName("Cost Type"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Cost Type is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLSundryCostTypes"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
    Public Property SundryCostTypeId() As Integer
        Get
            Return mDataRow("SundryCostTypeId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("SundryCostTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same caching rule as CreditNote, keyed on SundryCostTypeId. A blank instance is created on
    ''' first read, -1 resets it to a blank record, a differing id reopens it, and a failed open
    ''' clears the cache and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property SundryCostType() As SundryCostType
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
                        Dim mr As Torvovia.Interfaces.IMethodResult
                        mr = .OpenRecord(Me.SundryCostTypeId)
                        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _sundryCostType = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _sundryCostType
        End Get
    End Property

    ''' <summary>
    ''' New rows default to 0, which ValidateRecord rejects unless SkipZeroQuantityValidation is
    ''' set. FetchList and the report multiply this value by Rate to produce their Total column.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "Quantity"), _
     System.ComponentModel.DisplayName("Quantity"), _
     System.ComponentModel.DataAnnotations.StringLength(12)> _
    Public Property Quantity() As Decimal
        Get
            Return mDataRow("Quantity")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("Quantity") = value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 0 and ValidateRecord rejects 0. Rate is one of the four columns, with
    ''' CreditNoteId, SundryCostTypeId and GlCode, that must be unique across lines, so changing
    ''' only the rate can make a save collide with another line.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "Rate"), _
     System.ComponentModel.DisplayName("Rate"), _
     System.ComponentModel.DataAnnotations.StringLength(12), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Rate is required")> _
    Public Property Rate() As Decimal
        Get
            Return mDataRow("Rate")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("Rate") = value
        End Set
    End Property
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "GstApplicable"), _
     System.ComponentModel.DisplayName("Gst Applicable"), _
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    Public Property GstApplicable() As Boolean
        Get
            Return mDataRow("GstApplicable")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("GstApplicable") = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to -1 on a new row; the Vendor property below uses the same -1 rule as the other
    ''' foreign keys.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "VendorId"), _
     System.ComponentModel.DisplayName("Vendor"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Vendor is required"), _
     System.ComponentModel.DataAnnotations.UIHint("DDLVendors"), _
     Torvovia.Interfaces.RadListFilter(True, 0)> _
     Public Property VendorId() As Integer
        Get
            Return mDataRow("VendorId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("VendorId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same caching rule as CreditNote, keyed on VendorId: the cached instance is reused while its
    ''' ID matches, reset for -1, reopened otherwise, and cleared before an ApplicationException
    ''' when the open fails.
    ''' </summary>
    Public ReadOnly Property Vendor() As Vendor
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
                        Dim mr As Torvovia.Interfaces.IMethodResult
                        mr = .OpenRecord(Me.VendorId)
                        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _vendor = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _vendor
        End Get
    End Property

    ''' <summary>
    ''' The setter trims surrounding spaces before storing. VB's Trim turns Nothing into an empty
    ''' string, so assignments through this property never store Nothing.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "Comment"), _
     System.ComponentModel.DisplayName("Comment"), _
     System.ComponentModel.DataAnnotations.StringLength(50)> _
    Public Property Comment() As String
        Get
            Return CType(mDataRow("Comment"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("Comment") = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' Trimmed on assignment like Comment; the UI labels this column Vendor Invoice Number.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "InvoiceNumber"), _
     System.ComponentModel.DisplayName("Vendor Invoice Number"), _
     System.ComponentModel.DataAnnotations.StringLength(50)> _
    Public Property InvoiceNumber() As String
        Get
            Return CType(mDataRow("InvoiceNumber"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("InvoiceNumber") = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' New rows hold Constants.EmptyDateValue from the column default rather than DBNull, and the
    ''' value is sent as a DateTime parameter on every save.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "InvoiceDate"), _
     System.ComponentModel.DisplayName("Vendor Due Date"), _
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property InvoiceDate() As Date
        Get
            Return mDataRow("InvoiceDate")
        End Get
        Set(ByVal value As Date)
            mDataRow("InvoiceDate") = value
        End Set
    End Property
    ''' <summary>
    ''' Paid, Exported, CreditToCustomer, InternalCredit and ChargeToCustomer are plain flags that
    ''' default to False and are written on every save. Only CreditToCustomer and ChargeToCustomer
    ''' are read by code here, in the report filter.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "Paid"), _
     System.ComponentModel.DisplayName("Paid"), _
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    Public Property Paid() As Boolean
        Get
            Return mDataRow("Paid")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("Paid") = value
        End Set
    End Property
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "Reference"), _
     System.ComponentModel.DisplayName("Reference"), _
     System.ComponentModel.DataAnnotations.StringLength(50)> _
    Public Property Reference() As String
        Get
            Return CType(mDataRow("Reference"), String)
        End Get
        Set(ByVal value As String)
            mDataRow("Reference") = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 0 and has no validation rule; it is saved and listed but not used in any
    ''' calculation here.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "VendorRate"), _
     System.ComponentModel.DisplayName("Vendor Rate"), _
     System.ComponentModel.DataAnnotations.StringLength(12)> _
    Public Property VendorRate() As Decimal
        Get
            Return mDataRow("VendorRate")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("VendorRate") = value
        End Set
    End Property
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "Exported"), _
     System.ComponentModel.DisplayName("Exported"), _
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    Public Property Exported() As Boolean
        Get
            Return mDataRow("Exported")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("Exported") = value
        End Set
    End Property
    ''' <summary>
    ''' Soft-delete marker. The setter keeps RecordIsDeleted in step with it, DeleteRecord compares
    ''' it with the server date, and ReActivateRecord resets it.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "DeletedDate"), _
     System.ComponentModel.DisplayName("Deleted Date"), _
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Nothing, which is Date.MinValue for a VB Date, is normalised to EmptyDateValue so
            ' that it counts as not deleted. Any other date sets RecordIsDeleted to True.
            If (value = Nothing) Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    ''' <summary>
    ''' AddNew fills this from the local clock. The INSERT and UPDATE column lists leave it out, so
    ''' this property never writes the database column.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "CreatedDateTime"), _
     System.ComponentModel.DisplayName("Created Date Time"), _
     System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A row holding DBNull here reads as Nothing, which for Date is Date.MinValue.
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property
    ''' <summary>
    ''' Concurrency token returned by the database after each save. An UPDATE only touches the row
    ''' if this held value still equals the stored one, and IsTimeStampCurrent checks it before any
    ''' write.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "ConcurTimeStamp"), _
     System.ComponentModel.DisplayName("Concur Time Stamp"), _
     System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull reads as Nothing, as on a new row before its first save.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "CreditToCustomer"), _
     System.ComponentModel.DisplayName("Credit To Customer"), _
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    Public Property CreditToCustomer() As Boolean
        Get
            Return mDataRow("CreditToCustomer")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("CreditToCustomer") = value
        End Set
    End Property
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "InternalCredit"), _
     System.ComponentModel.DisplayName("Internal Credit"), _
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    Public Property InternalCredit() As Boolean
        Get
            Return mDataRow("InternalCredit")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("InternalCredit") = value
        End Set
    End Property
    ''' <summary>
    ''' Required and trimmed on assignment. The column is spelled "GLCode" in SQL while the property
    ''' is GlCode, which is why GetPropertysFieldName and FieldNames map between the two. Callers
    ''' building uniqueness filters should pass the trimmed form the setter stores.
    ''' </summary>
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "GLCode"), _
     System.ComponentModel.DisplayName("GLCode"), _
     System.ComponentModel.DataAnnotations.Required(ErrorMessage:="GLCode is required"), _
     System.ComponentModel.DataAnnotations.StringLength(50)> _
    Public Property GlCode() As String
        Get
            Return mDataRow("GLCode")
        End Get
        Set(ByVal value As String)
            mDataRow("GLCode") = Trim(value)
        End Set
    End Property
    <Torvovia.Interfaces.RadPropertyKey("[dbo].[CreditNoteOperationalCost]", "ChargeToCustomer"), _
     System.ComponentModel.DisplayName("Charge To Customer"), _
     System.ComponentModel.DataAnnotations.UIHint("CheckBox")> _
    Public Property ChargeToCustomer() As Boolean
        Get
            Return mDataRow("ChargeToCustomer")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("ChargeToCustomer") = value
        End Set
    End Property

    ''' <summary>
    ''' Resets this object to an unsaved row. mbIsNew True and OldId 0 make the next SaveRecord
    ''' insert, and the new DataRow takes the defaults from mDataTableInit: key 0, foreign keys -1,
    ''' numbers 0, flags False. CreatedDateTime has no column default and DeletedDate must read as
    ''' not deleted, so both are set explicitly. The cached related objects are kept and
    ''' resynchronised on their next read.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = System.DateTime.Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column of the current row but zeroes the key and marks the object new, so the
    ''' next save inserts a copy with a new identity. The copy keeps CreditNoteId, SundryCostTypeId,
    ''' Rate and GlCode, so ValidateRecordUsingDatabase reports it as a duplicate unless one of
    ''' these is changed or SkipDbUniquesness is set.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("CreditNoteOperationalCostId") = 0
    End Sub
    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull returns Nothing, which as a Boolean result is False. Any other value is converted
    ''' with CType, which throws if it is not numeric, and is then checked through the filter
    ''' overload after ClearFilterParameters.
    ''' </summary>
    Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return Nothing
        Dim fA As FilterArguments = New FilterArguments
        With fA
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return RecordExists(fA)
    End Function
    ''' <summary>
    ''' A throwaway instance supplies a blank row with this table's columns, and the base overload
    ''' fills dataRow using the names from FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim datRow As New CreditNoteOperationalCost(mSysArgs, mDbTransaction)
        InitDataRow(dataRow, datRow.mDataTable.NewRow, FieldNames.ToArray())
    End Sub
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' An Id of 0, the value ID reports for unsaved rows, fails immediately without a query. Other
    ''' values go through CType, so a non-numeric argument throws instead of returning a failed
    ''' result.
    ''' </summary>
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        If CType(value, Integer) = 0 Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If
        Dim fA As FilterArguments = New FilterArguments
        With fA
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(fA)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Looks a line up by the same four-column key that ValidateRecordUsingDatabase and
    ''' FetchListTestUnique treat as unique. GlCode is compared exactly as given, so it should be
    ''' passed trimmed, as the setter stores it.
    ''' </summary>
    Public Function OpenRecordByCreditNoteIdSundryCostTypeIdRateGlCode(ByVal creditNoteId As Integer, ByVal sundryCostTypeId As Integer, ByVal rate As Decimal, ByVal glCode As String) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As CreditNoteOperationalCost.FilterArguments = New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CreditNoteId("=") = creditNoteId
            .SundryCostTypeId("=") = sundryCostTypeId
            .Rate("=") = rate
            .GlCode("=") = glCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Existence test on the same four-column key as the open above; it returns a Boolean instead
    ''' of loading the row into this object.
    ''' </summary>
    Public Function RecordExistsForCreditNoteIdSundryCostTypeIdRateGlCode(ByVal creditNoteId As Integer, ByVal sundryCostTypeId As Integer, ByVal rate As Decimal, ByVal glCode As String) As Boolean
        Dim filterArgs As CreditNoteOperationalCost.FilterArguments = New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CreditNoteId("=") = creditNoteId
            .SundryCostTypeId("=") = sundryCostTypeId
            .Rate("=") = rate
            .GlCode("=") = glCode
        End With
        Return RecordExists(filterArgs)
    End Function
    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' The action is fixed before any work starts, so broadcasts and the audit report AddNew or
    ''' Update according to whether the object was new when the save began.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim SaveRecordResult As New Torvovia.Core.MethodResult
        Dim action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.AddNew
        Else
            action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
        End If
        ' ServiceClient and None hand the whole save to DalvaVanProvider and return at once. None
        ' of the validation, the audit or the recalculation queue below runs in this process for
        ' them. Broadcast then uses ID as the object holds it after the provider call.
        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ServiceClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.None
                Dim mr As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, ID)
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ApplicationError
                End If
                Return mr
        End Select

        ' Check record data is valid
        ReOpenRequired = False
        ' ReOpenRequired is cleared just above, so after this call it reflects only this save.
        ' Local rules run first and the database check appends to the same list, so the caller
        ' receives every problem at once and nothing is written while any remain.
        Dim validateErrors As List(Of Torvovia.Interfaces.IValidateRecordResult) = ValidateRecord()
        Me.ValidateRecordUsingDatabase(validateErrors)
        If validateErrors.Count > 0 Then
            Return New Torvovia.Core.MethodResult(validateErrors)
        End If
        ' An unchanged object returns Success without executing SQL, auditing, broadcasting or
        ' queuing recalculation.
        If Not HasChanges Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Try
            ' SaveRecordDbCommandCreate picks INSERT or UPDATE from mbIsNew and attaches every
            ' parameter, including the output ReturnId and ConcurTimeStamp that are read back
            ' below.
            Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            Dim iReturnValue As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            ' ExecuteNonQuery returns the affected row count. 0 means the UPDATE's WHERE on OldId
            ' and ConcurTimeStamp matched nothing, so the row was changed or removed after it was
            ' read; ReOpenRequired tells the caller to reload before trying again.
            If iReturnValue = 0 Then
                ReOpenRequired = True
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyError)
            End If
            ' Set ID for newly added records
            If mbIsNew Then
                ' ReturnId is the output parameter that the INSERT batch fills from
                ' SCOPE_IDENTITY, and it becomes this object's key.
                mDataRow("CreditNoteOperationalCostId") = CType(mDb.GetParameterValue(cmd, "ReturnId"), Integer)
            End If
            ' The token read back by the batch replaces the one held, so the next update's WHERE
            ' clause matches the row just written.
            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            ' SaveRecordAudit runs before AcceptChanges clears the row's pending changes; after
            ' AcceptChanges, HasChanges stays False until the next edit.
            SaveRecordAudit(action)
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(action, ID)
            ' Once the row is written, the parent credit note is queued through
            ' StoredCostsProcessQueue, built with this object's system arguments and transaction.
            ' Every local save of a changed line, insert or update, queues its CreditNoteId here.
            Dim businessHelper = New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
            businessHelper.QueueCreditNotePalletLines({CreditNoteId})
            ' OldId must follow ID because CreateUpdateDbCommand and IsTimeStampCurrent locate the
            ' stored row by OldId. Clearing mbIsNew makes the next save an UPDATE.
            OldId = ID
            mbIsNew = False
            SaveRecordResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
            ' Exceptions become a failed MethodResult carrying the exception, and nothing is
            ' rethrown to the caller.
            SaveRecordResult = New Torvovia.Core.MethodResult("Error Saving Credit Note Operational Cost", ex)
        End Try
        Return SaveRecordResult
    End Function

    ''' <summary>
    ''' Matches the cost lines of one credit note to a checked list. Each checked SundryCostTypeId
    ''' gets a line for parentId if none exists, and each unchecked one has its matching lines
    ''' deleted. This object serves as the working record, so its current row is replaced by AddNew
    ''' for every insert.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        ' ServiceClient and None hand the whole operation to DalvaVanProvider and return its
        ' result; the loops below run only for other clients.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ServiceClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.None
                Dim mr As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ApplicationError
                End If
                Return mr
        End Select
        ' parentId arrives as Object and is converted implicitly to Integer, so a value that
        ' cannot convert throws before any row is touched.
        Dim parentid1 As Integer = parentId
        ' create filterArgs
        Dim filterArgs As CreditNoteOperationalCost.FilterArguments = New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            ' Loop thru the checked values and ensure record exists
            Dim i As Integer = checkedValues.Length - 1
            For j As Integer = 0 To i
                Dim costTypeId As Integer = checkedValues(j)
                ' Ensure record exists
                ' clear out the filterArgs
                .ClearFilterParameters()
                .CreditNoteId("=") = parentid1
                .SundryCostTypeId("=") = costTypeId
                ' The filter holds only the credit note and the cost type, so a pair that already
                ' exists is left unchanged whatever its Rate, GlCode or other values.
                If Not RecordExists(filterArgs) Then
                    ' A new line gets only the credit note and the cost type; every other column
                    ' keeps its mDataTableInit default. SaveRecord(False) saves without
                    ' broadcasting. The first failed save returns its result at once, without
                    ' undoing lines already inserted in this loop.
                    AddNew()
                    CreditNoteId = parentid1
                    SundryCostTypeId = costTypeId
                    ' Save will return via the ValidateRecord() function abovem, ensures record doesn't already exist
                    Dim mrSave As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                    If mrSave.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return mrSave
                End If
            Next
            ' Loop thru the Unchecked values, and safe delete the record if it exists
            i = unCheckedValues.Length - 1
            For j As Integer = 0 To i
                Dim costTypeId As Integer = unCheckedValues(j)
                .ClearFilterParameters()
                .CreditNoteId("=") = parentid1
                .SundryCostTypeId("=") = costTypeId
                If RecordExists(filterArgs) Then
                    ' EnforceDelete stays True on this object after this call, so later
                    ' DeleteRecord and GetDeleteFilterArguments calls on it also see it. The
                    ' delete goes by filter, so every line matching the pair is removed, with no
                    ' broadcast and with warnings ignored.
                    EnforceDelete = True
                    Dim mrDel As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If mrDel.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return mrDel
                End If
            Next
        End With
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The SQL text is chosen from mbIsNew, while the ConcurTimeStamp direction follows bIsInsert.
    ''' SaveRecord passes mbIsNew for both, which keeps the two in step.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' Create appropriate command wrapper object
        Dim cmd As System.Data.Common.DbCommand
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        ' Return result
        Return cmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSql As New System.Text.StringBuilder
        sSql.Append("INSERT INTO [dbo].[CreditNoteOperationalCost](")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", SundryCostTypeId")
        sSql.Append(", Quantity")
        sSql.Append(", Rate")
        sSql.Append(", GstApplicable")
        sSql.Append(", VendorId")
        sSql.Append(", Comment")
        sSql.Append(", InvoiceNumber")
        sSql.Append(", InvoiceDate")
        sSql.Append(", Paid")
        sSql.Append(", Reference")
        sSql.Append(", VendorRate")
        sSql.Append(", Exported")
        sSql.Append(", DeletedDate")
        sSql.Append(", CreditToCustomer")
        sSql.Append(", InternalCredit")
        sSql.Append(", GLCode")
        sSql.Append(", ChargeToCustomer")
        sSql.Append(") VALUES(")
        sSql.Append(" @CreditNoteId")
        sSql.Append(", @SundryCostTypeId")
        sSql.Append(", @Quantity")
        sSql.Append(", @Rate")
        sSql.Append(", @GstApplicable")
        sSql.Append(", @VendorId")
        sSql.Append(", @Comment")
        sSql.Append(", @InvoiceNumber")
        sSql.Append(", @InvoiceDate")
        sSql.Append(", @Paid")
        sSql.Append(", @Reference")
        sSql.Append(", @VendorRate")
        sSql.Append(", @Exported")
        sSql.Append(", @DeletedDate")
        sSql.Append(", @CreditToCustomer")
        sSql.Append(", @InternalCredit")
        sSql.Append(", @GLCode")
        sSql.Append(", @ChargeToCustomer")
        ' The SELECT in the same batch returns the new identity and the stored ConcurTimeStamp
        ' through output parameters. SCOPE_IDENTITY limits the identity to inserts in this scope,
        ' so an insert made by a trigger does not change the id read back.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditNoteOperationalCost] WHERE CreditNoteOperationalCostId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSql As New System.Text.StringBuilder
        sSql.Append("UPDATE [dbo].[CreditNoteOperationalCost] SET ")
        sSql.Append(Me.SaveRecordUpdateSQLGet)
        sSql.Append(" WHERE CreditNoteOperationalCostId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CreditNoteOperationalCost] WHERE CreditNoteOperationalCostId=@WhereId")
        Dim cmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        myDb.AddInParameter(cmd, "WhereId", System.Data.DbType.Int32, OldId)
        Return cmd
    End Function

    ''' <summary>
    ''' Adds one input parameter per column named in the INSERT, with types matching the DataTable
    ''' columns. Every column is sent on every save, so columns with defaults are written as those
    ''' defaults unless set.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.Int32, CreditNoteId)
        myDb.AddInParameter(myDbCommand, "SundryCostTypeId", System.Data.DbType.Int32, SundryCostTypeId)
        myDb.AddInParameter(myDbCommand, "Quantity", System.Data.DbType.Decimal, Quantity)
        myDb.AddInParameter(myDbCommand, "Rate", System.Data.DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "GstApplicable", System.Data.DbType.Boolean, GstApplicable)
        myDb.AddInParameter(myDbCommand, "VendorId", System.Data.DbType.Int32, VendorId)
        myDb.AddInParameter(myDbCommand, "Comment", System.Data.DbType.String, Comment)
        myDb.AddInParameter(myDbCommand, "InvoiceNumber", System.Data.DbType.String, InvoiceNumber)
        myDb.AddInParameter(myDbCommand, "InvoiceDate", System.Data.DbType.DateTime, InvoiceDate)
        myDb.AddInParameter(myDbCommand, "Paid", System.Data.DbType.Boolean, Paid)
        myDb.AddInParameter(myDbCommand, "Reference", System.Data.DbType.String, Reference)
        myDb.AddInParameter(myDbCommand, "VendorRate", System.Data.DbType.Decimal, VendorRate)
        myDb.AddInParameter(myDbCommand, "Exported", System.Data.DbType.Boolean, Exported)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "CreditToCustomer", System.Data.DbType.Boolean, CreditToCustomer)
        myDb.AddInParameter(myDbCommand, "InternalCredit", System.Data.DbType.Boolean, InternalCredit)
        myDb.AddInParameter(myDbCommand, "GLCode", System.Data.DbType.String, GlCode)
        myDb.AddInParameter(myDbCommand, "ChargeToCustomer", System.Data.DbType.Boolean, ChargeToCustomer)
        ' The cast requires a SqlClient command and would throw InvalidCastException for any other
        ' provider. On insert the token parameter is output only because the database supplies the
        ' value; on update it carries the held value into the WHERE clause and is then overwritten
        ' by the trailing SELECT.
        With CType(myDbCommand, System.Data.SqlClient.SqlCommand)
            With .Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
                If bIsInsert Then
                    .Direction = System.Data.ParameterDirection.Output
                Else
                    .Direction = System.Data.ParameterDirection.InputOutput
                    .Value = ConcurTimeStamp
                End If
            End With
        End With
        ' Receives the new identity on insert, and on update the echoed @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Checks required values without touching the database and returns one entry per failure,
    ''' keyed by column name; an empty list means every rule passed. Zero fails for CreditNoteId,
    ''' SundryCostTypeId, Rate, VendorId and, unless SkipZeroQuantityValidation is set, Quantity.
    ''' Negative values pass. For example, Rate 0 with Quantity 2 yields a single "Rate" entry.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim invalidationList As List(Of Torvovia.Interfaces.IValidateRecordResult) = New List(Of Torvovia.Interfaces.IValidateRecordResult)
        If CreditNoteId = 0 Then invalidationList.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Credit Note must be specified."))
        If SundryCostTypeId = 0 Then invalidationList.Add(New Torvovia.Core.ValidateRecordResult("SundryCostTypeId", "Cost Type must be specified."))
        If Rate = 0 Then invalidationList.Add(New Torvovia.Core.ValidateRecordResult("Rate", "Rate must be specified."))
        If VendorId = 0 Then invalidationList.Add(New Torvovia.Core.ValidateRecordResult("VendorId", "Vendor must be specified."))
        If Not SkipZeroQuantityValidation Then
            If Quantity = 0 Then invalidationList.Add(New Torvovia.Core.ValidateRecordResult("Quantity", "Quantity must be specified."))
        End If
        Return invalidationList
    End Function

    Protected Overridable Overloads Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        ' With And both operands are evaluated, and the query is skipped only when both are True:
        ' SkipDbUniquesness set on a new object.
        If Not (SkipDbUniquesness And IsNew) Then
            Dim iTally As Integer
            ' ClearFilterParameters is not called here, so the default DeletedDate parameter added
            ' by the FilterArguments constructor stays among the conditions of this count.
            Dim FilterArguments As New CreditNoteOperationalCost.FilterArguments
            With FilterArguments
                .CreditNoteId("=") = CreditNoteId
                .SundryCostTypeId("=") = SundryCostTypeId
                .Rate("=") = Rate
                .GlCode("=") = GlCode
                .Id("<>") = ID
            End With
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, FilterArguments, "SELECT COUNT(CreditNoteOperationalCostId) AS Tally FROM [dbo].[CreditNoteOperationalCost] ")
                iTally = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
            End Using
            If iTally > 0 Then errors.Add(New Torvovia.Core.ValidateRecordResult("CreditNoteOperationalCostId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' Check concurrency issue
        If Not IsTimeStampCurrent() Then errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End Sub
    ''' <summary>
    ''' Builds a filter on OldId and the held ConcurTimeStamp and lets the base overload decide
    ''' whether the stored row still carries that token. ValidateRecordUsingDatabase calls it on
    ''' every local save, after the duplicate check.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If ("ConcurTimeStamp".Length = 0) Then Return True
        Dim filterargs As FilterArguments = New FilterArguments
        With filterargs
            .ClearFilterParameters()
            .Id("=") = CType(OldId, Integer)
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterargs)
    End Function

    ''' <summary>
    ''' Removes one line by key. Equals(0) matches only a boxed Integer zero; a Long zero is
    ''' rejected later by OpenRecord's own guard. Service clients hand the delete, including the
    ''' current EnforceDelete value, to DalvaVanProvider. Locally the line is first opened into this
    ''' object, so its fields, including the CreditNoteId used for recalculation, describe the line
    ''' being deleted.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim mr As Torvovia.Interfaces.IMethodResult
        If value.Equals(0) Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where CreditNoteOperationalCostId has not been specified.")
        End If
        Select Case mSysArgs.ClientType

            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ServiceClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.None
                Dim result As New Torvovia.Core.MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.ApplicationError
                End If
                Return result
        End Select

        Try
            ' Check record exists before deleting. If it has already been deleted, cease processing immediately
            ' Code assumes that history of deleted records is kept on the system as opposed to physical deletion as per enforceDelete
            mr = OpenRecord(value)
            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return mr
            ' A DeletedDate earlier than the server's current date is treated as already deleted
            ' and reported as Success without any change, unless EnforceDelete is set.
            If DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

            ' DeleteRecordOK is called with ignoreWarnings True whatever the caller passed, so
            ' only errors stop the delete; DeleteChildren then runs and, for this class, has
            ' nothing to remove.
            mr = DeleteRecordOK(value, True)
            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return mr
            mr = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return mr
            Dim filterArgs As CreditNoteOperationalCost.FilterArguments = New CreditNoteOperationalCost.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
                ' CreateDeleteDbCommand comes from the base class. RecordIsDeleted and the audit
                ' are set only after it executes without throwing.
                Using cmd As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                    Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                End Using
                RecordIsDeleted = True
                DeleteRecordAudit()
            End With

            ' Queues the credit note the deleted line belonged to, using the CreditNoteId loaded
            ' by OpenRecord above, just as SaveRecord does after a write.
            Dim businessHelper = New BusinessObjectHelpers.StoredCostsProcessQueue(mSysArgs, mDbTransaction)
            businessHelper.QueueCreditNotePalletLines({CreditNoteId})

            If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
            mr = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' SqlExceptions with this Number get the foreign-key message built by
            ' CreateForeignKeyConstraintErrorMessage. Every other failure returns the raw
            ' exception text.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            mr = New Torvovia.Core.MethodResult("Error Deleting 'Credit Note Operational Cost' Record: " & ex.Message, ex)
        End Try
        Return mr
    End Function

    ''' <summary>
    ''' Service clients get the provider's verdict, with its error and warning text placed on mr.
    ''' For other clients no rule of this class adds a message, so the tests below only see what the
    ''' newly built result holds, and ignoreWarnings True skips the warning test.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim mr As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ServiceClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.None
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                Else
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return mr
        End Select

        Dim ClassName As String = ClassNameAsWords
        If Len(mr.ErrorMessage) > 0 Then Return mr
        If ignoreWarnings Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        If Len(mr.WarningMessage) > 0 Then Return mr
        mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Return mr
    End Function

    ''' <summary>
    ''' Delegates to the base overload, passing a fresh instance built from mSysArgs.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New CreditNoteOperationalCost(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses an unmodified FilterArguments, whose only parameter is the default DeletedDate one from
    ''' its constructor; it deletes without broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Returns Success for every key because this class deletes no child rows; DeleteRecord still
    ''' calls it between DeleteRecordOK and the row delete.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Credit Note Operational Cost", ex)
        End Try
    End Function
    ''' <summary>
    ''' The FilterArguments constructor adds a default DeletedDate parameter. When EnforceDelete is
    ''' set, ClearFilterParameters runs on the filter before the caller adds its own condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As CreditNoteOperationalCost.FilterArguments
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes the lines of one credit note through the base filter delete, using
    ''' GetDeleteFilterArguments so that EnforceDelete governs how the default DeletedDate parameter
    ''' is handled.
    ''' </summary>
    Public Function DeleteRecordsByCreditNoteId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As CreditNoteOperationalCost.FilterArguments = GetDeleteFilterArguments()
        filterArgs.CreditNoteId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern as DeleteRecordsByCreditNoteId, filtering on the cost type instead.
    ''' </summary>
    Public Function DeleteRecordsBySundryCostTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As CreditNoteOperationalCost.FilterArguments = GetDeleteFilterArguments()
        filterArgs.SundryCostTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern again, filtering on VendorId.
    ''' </summary>
    Public Function DeleteRecordsByVendorId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As CreditNoteOperationalCost.FilterArguments = GetDeleteFilterArguments()
        filterArgs.VendorId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Exit Sub
        ' Works on a separate instance, so this object's row is left untouched, and throws
        ' InvalidOperationException if the record cannot be opened.
        Dim datObject As New CreditNoteOperationalCost(mSysArgs, mDbTransaction)
        Dim mr As Torvovia.Interfaces.IMethodResult = datObject.OpenRecord(value)
        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New System.InvalidOperationException(mr.ErrorMessage)
        ' The child cutoff is one minute before the parent's deletion time, so a line deleted at
        ' 14:05 passes 14:04 to ReActivateChildRecords, which does nothing for this class.
        Dim deletedDatetime As Date = datObject.DeletedDate.AddMinutes(-1)
        datObject.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' Reactivation goes through the full SaveRecord path, so validation, including the
        ' duplicate check against active lines, can refuse it; the failure message is raised as
        ' InvalidOperationException.
        mr = datObject.SaveRecord()
        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New System.InvalidOperationException(mr.ErrorMessage)
        ReActivateChildRecords(value, deletedDatetime)
    End Sub
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

    ''' <summary>
    ''' Loads full rows matching filterArgs and wraps each in its own instance sharing this object's
    ''' system arguments and transaction. The order-by text is empty, so the order of rows is
    ''' whatever the database returns.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of CreditNoteOperationalCost)
        Dim lst As New List(Of CreditNoteOperationalCost)
        ' Get the Full Select statement and append the filterArgs.WhereExpression to it
        'Formulate SQL SELECT statement for table 
        Dim sSql As String = "SELECT  CreditNoteOperationalCostId, CreditNoteId, SundryCostTypeId, Quantity, Rate, GstApplicable, VendorId, Comment, InvoiceNumber, InvoiceDate, Paid, Reference, VendorRate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditToCustomer, InternalCredit, GLCode, ChargeToCustomer FROM [dbo].[CreditNoteOperationalCost]"
        Dim sOrderBySql As String = String.Empty
        Dim dt As DataTable
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySql)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each r As DataRow In dt.Rows
            Dim datObject As New CreditNoteOperationalCost(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(r)
            lst.Add(datObject)
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Loads every line allowed by a default FilterArguments into memory and returns it as an
    ''' IQueryable. LINQ operators applied to the result run over the loaded array, not in SQL.
    ''' </summary>
    Public Function CreditNoteOperationalCosts() As IQueryable(Of CreditNoteOperationalCost)
        Return CreditNoteOperationalCosts(New CreditNoteOperationalCost.FilterArguments)
    End Function

    ''' <summary>
    ''' Same load as ListByFilterArguments; returning lst.ToArray.AsQueryable yields an in-memory
    ''' query source rather than a database query.
    ''' </summary>
    Private Function CreditNoteOperationalCosts(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of CreditNoteOperationalCost)
        Dim lst As New List(Of CreditNoteOperationalCost)
        ' Get the Full Select statement and append the filterArgs.WhereExpression to it
        'Formulate SQL SELECT statement for table 
        Dim sSql As String = "SELECT  CreditNoteOperationalCostId, CreditNoteId, SundryCostTypeId, Quantity, Rate, GstApplicable, VendorId, Comment, InvoiceNumber, InvoiceDate, Paid, Reference, VendorRate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditToCustomer, InternalCredit, GLCode, ChargeToCustomer FROM [dbo].[CreditNoteOperationalCost]"
        Dim sOrderBySql As String = String.Empty
        Dim dt As DataTable
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySql)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each r As DataRow In dt.Rows
            Dim datObject As New CreditNoteOperationalCost(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(r)
            lst.Add(datObject)
        Next
        Return lst.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New CreditNoteOperationalCost.FilterArguments)
    End Function
    ''' <summary>
    ''' Service clients get their table from DalvaVanProvider. For other clients only an empty
    ''' OptionalStringArgument is supported; any other value throws NotImplementedException, as in
    ''' FetchListForComboControl and FetchList.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        ' ServiceClient and None get the list from DalvaVanProvider; the SQL below runs only for
        ' other clients.
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ServiceClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.None
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim listSql As String
        Dim listSqlOrderBy As String
        Dim listSqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                listSql = LIST_SQL
                listSqlOrderBy = LIST_SQL_ORDER_BY
                listSqlGroupBy = ""
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the filter here and passed to CreateCommand together with
        ' the filter, LIST_SQL and the ORDER BY on CreditNoteId.
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' Get the Full Select statement and append the filterArgs.WhereExpression to it
        Dim dtResult As DataTable
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, sWhere, listSqlOrderBy, listSqlGroupBy)
            dtResult = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Return dtResult
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New CreditNoteOperationalCost.FilterArguments())
    End Function

    ''' <summary>
    ''' Produces ID and [Credit Note] pairs for drop-down lists. The LEFT OUTER JOIN keeps cost
    ''' lines whose CreditNoteId has no matching CreditNote row, shown with a NULL label, and rows
    ''' are ordered by CreditRef. Only an empty OptionalStringArgument is accepted.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim sql As String
        Dim sql_order_by As String
        Dim sql_group_by As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql_group_by = ""
                sql_order_by = ""
                sql = "SELECT  [dbo].[CreditNoteOperationalCost].CreditNoteOperationalCostId As [ID], [dbo].[CreditNote].CreditRef AS [Credit Note] FROM [dbo].[CreditNoteOperationalCost] " & " " & "LEFT OUTER JOIN [dbo].[CreditNote] ON [dbo].[CreditNoteOperationalCost].CreditNoteId = [dbo].[CreditNote].CreditNoteID"
                sql_order_by = " ORDER BY dbo.CreditNote.CreditRef ASC"
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, sWhere, sql_order_by, sql_group_by)
    End Function


    ''' <summary>
    ''' Checks uniqueness in memory against a DataTable on the same four columns that
    ''' ValidateRecordUsingDatabase queries. The names pass through GetMappedFieldNames first, so
    ''' they match the table's own column names.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim sFieldNames() As String = {DISPLAY_FIELDNAME, "SundryCostTypeId", "Rate", "GLCode"}
        sFieldNames = Me.GetMappedFieldNames(sFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, sFieldNames)
    End Function

    ''' <summary>
    ''' Passes an empty order-by, so rows come back in database order unless the two-argument
    ''' overload is called with one.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        ' Get the Full Select statement and append the filterArgs.WhereExpression to it
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a default FilterArguments, so the default DeletedDate
    ''' parameter still applies.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        ' Get the Full Select statement and append the filterArgs.WhereExpression to it
        If filterArgs Is Nothing Then filterArgs = New CreditNoteOperationalCost.FilterArguments
        Dim sql As String
        Dim groupBySql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = "SELECT [dbo].[CreditNoteOperationalCost].CreditNoteOperationalCostId AS [ID], dbo.CreditNote.CreditNoteID, dbo.CreditNote.CreditRef AS [Credit Note], dbo.SundryCostType.SundryCostTypeId, dbo.SundryCostType.SundryCostTypeDescription AS [Cost Type], [dbo].[CreditNoteOperationalCost].Quantity AS [Quantity], [dbo].[CreditNoteOperationalCost].Rate AS [Rate], [dbo].[CreditNoteOperationalCost].GstApplicable AS [Gst Applicable], dbo.Vendor.VendorId, dbo.Vendor.VendorDescription AS [Vendor], [dbo].[CreditNoteOperationalCost].Comment AS [Comment], [dbo].[CreditNoteOperationalCost].InvoiceNumber AS [Vendor Invoice Number], [dbo].[CreditNoteOperationalCost].InvoiceDate AS [Vendor Due Date], [dbo].[CreditNoteOperationalCost].Paid AS [Paid], [dbo].[CreditNoteOperationalCost].Reference AS [Reference], [dbo].[CreditNoteOperationalCost].VendorRate AS [Vendor Rate], [dbo].[CreditNoteOperationalCost].Exported AS [Exported], [dbo].[CreditNoteOperationalCost].DeletedDate AS [Deleted Date], [dbo].[CreditNoteOperationalCost].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[CreditNoteOperationalCost].CreditToCustomer AS [Credit To Customer], [dbo].[CreditNoteOperationalCost].InternalCredit AS [Internal Credit], [dbo].[CreditNoteOperationalCost].GLCode AS [GLCode], [dbo].[CreditNoteOperationalCost].ChargeToCustomer AS [Charge To Customer], [dbo].[SundryCostType].AllowManualQuantity FROM [dbo].[CreditNoteOperationalCost]  INNER JOIN dbo.CreditNote ON [dbo].[CreditNoteOperationalCost].[CreditNoteId] = dbo.CreditNote.[CreditNoteID] INNER JOIN dbo.SundryCostType ON [dbo].[CreditNoteOperationalCost].[SundryCostTypeId] = dbo.SundryCostType.[SundryCostTypeId] INNER JOIN dbo.Vendor ON [dbo].[CreditNoteOperationalCost].[VendorId] = dbo.Vendor.[VendorId]"
                groupBySql = ""
                ' The INNER JOINs leave out any cost line whose credit note, cost type, vendor, or
                ' cost type's charge method has no matching row. Total is Rate multiplied by
                ' Quantity and cast to DECIMAL(18,4): Rate 12.50 with Quantity 3 gives 37.5000.
                ' [Vendor] shows VendorCode, and AllowManualQuantity comes from the cost type.
                sql = "
SELECT
[dbo].[CreditNoteOperationalCost].CreditNoteOperationalCostId AS [ID],
[dbo].[CreditNote].CreditNoteID,
[dbo].[CreditNote].CreditRef AS [Credit Note],
[dbo].[SundryCostType].SundryCostTypeId,
[dbo].[SundryCostType].SundryCostTypeDescription AS [Cost Type],
ChargeMethod.ChargeMethodId,
ChargeMethod.ChargeMethodDescription,
[dbo].[CreditNoteOperationalCost].Rate AS [Rate],
[dbo].[CreditNoteOperationalCost].Quantity AS [Quantity],
[dbo].[CreditNoteOperationalCost].GstApplicable AS [Gst Applicable],
CAST(
CreditNoteOperationalCost.Rate * CreditNoteOperationalCost.Quantity AS DECIMAL(18, 4)
) AS [Total],
[dbo].[CreditNoteOperationalCost].DeletedDate AS [Deleted Date],
[dbo].[CreditNoteOperationalCost].ConcurTimeStamp AS [Concur Time Stamp],
[dbo].[Vendor].VendorId,
[dbo].[Vendor].VendorCode AS [Vendor],
[dbo].[CreditNoteOperationalCost].InvoiceNumber AS [Vendor Invoice Number],
[dbo].[CreditNoteOperationalCost].InvoiceDate AS [Vendor Due Date],
[dbo].[CreditNoteOperationalCost].VendorRate AS [Vendor Rate],
[dbo].[CreditNoteOperationalCost].Comment AS [Comment],
[dbo].[CreditNoteOperationalCost].Paid AS [Paid],
[dbo].[CreditNoteOperationalCost].Reference AS [Reference],
[dbo].[CreditNoteOperationalCost].CreditToCustomer AS [Credit To Customer],
[dbo].[CreditNoteOperationalCost].ChargeToCustomer AS [Charge To Customer],
[dbo].[CreditNoteOperationalCost].InternalCredit AS [Internal Credit],
[dbo].[CreditNoteOperationalCost].Exported AS [Exported],
[dbo].[CreditNoteOperationalCost].GLCode AS [GLCode],
[dbo].[SundryCostType].AllowManualQuantity
FROM
[dbo].[CreditNoteOperationalCost]
INNER JOIN dbo.[CreditNote] ON [dbo].[CreditNoteOperationalCost].[CreditNoteId] = dbo.[CreditNote].[CreditNoteId]
INNER JOIN dbo.[SundryCostType] ON [dbo].[CreditNoteOperationalCost].[SundryCostTypeId] = dbo.[SundryCostType].[SundryCostTypeId]
INNER JOIN dbo.[ChargeMethod] ON [dbo].[SundryCostType].[ChargeMethodId] = [dbo].[ChargeMethod].[ChargeMethodId]
INNER JOIN dbo.[Vendor] ON [dbo].[CreditNoteOperationalCost].[VendorId] = dbo.[Vendor].[VendorId]
"
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text comes from the filter, and the base FetchList combines it with the query,
        ' the caller's order-by and the empty group-by.
        Dim whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, whereSql, orderBySql, groupBySql)
    End Function


    ''' <summary>
    ''' Service clients get the provider's DataSet. No fetch names are served locally, so other
    ''' clients always receive NotImplementedException naming the fetch and the class.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ServiceClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.None
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else
                Throw New System.NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Service clients get the provider's result. Locally no method names are recognised, so the
    ''' call returns False with errMsg naming the method and the class.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ServiceClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.None
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errMsg)
        End Select
        Select Case methodName
            Case Else
                errMsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function


    ''' <summary>
    ''' Same rule as the string overload: provider result for service clients, otherwise False with
    ''' errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.ServiceClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.None
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Function ListAsCreditNoteOperationalCosts() As List(Of CreditNoteOperationalCost)
        ' Passes Nothing rather than a new FilterArguments, so the default DeletedDate parameter
        ' from that constructor is not supplied.
        Return ListAsCreditNoteOperationalCosts(Nothing)
    End Function

    ''' <summary>
    ''' Same load loop as ListByFilterArguments, with no ordering; the By* helpers below call it
    ''' with their filters.
    ''' </summary>
    Private Function ListAsCreditNoteOperationalCosts(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of CreditNoteOperationalCost)
        Dim lst As New List(Of CreditNoteOperationalCost)
        ' Get the Full Select statement and append the filterArgs.WhereExpression to it
        'Formulate SQL SELECT statement for table 
        Dim sSql As String = "SELECT  CreditNoteOperationalCostId, CreditNoteId, SundryCostTypeId, Quantity, Rate, GstApplicable, VendorId, Comment, InvoiceNumber, InvoiceDate, Paid, Reference, VendorRate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditToCustomer, InternalCredit, GLCode, ChargeToCustomer FROM [dbo].[CreditNoteOperationalCost]"
        Dim sOrderBySql As String = String.Empty
        Dim dt As DataTable
        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySql)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each r As DataRow In dt.Rows
            Dim itm As New CreditNoteOperationalCost(mSysArgs, mDbTransaction)
            itm.OpenRecordByDataRow(r)
            lst.Add(itm)
        Next
        Return lst
    End Function
    ''' <summary>
    ''' The table comes from the base FetchListWithProperties with only the listed properties, and
    ''' each row is loaded into its own instance through OpenRecordByDataRow.
    ''' </summary>
    Public Function ListAsCreditNoteOperationalCostsWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of CreditNoteOperationalCost)
        Dim lst As New List(Of CreditNoteOperationalCost)
        Dim dt As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each r As DataRow In dt.Rows
            Dim datObject As New CreditNoteOperationalCost(mSysArgs, mDbTransaction)
            datObject.OpenRecordByDataRow(r)
            lst.Add(datObject)
        Next
        Return lst
    End Function

    ''' <summary>
    ''' The By* helpers set DeletedDate("&gt;=") to the given date plus one key column, so lines
    ''' whose DeletedDate is on or after that date are included. This variant returns the in-memory
    ''' IQueryable from CreditNoteOperationalCosts.
    ''' </summary>
    Public Function CreditNoteOperationalCostsByCreditNoteId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CreditNoteOperationalCost)
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CreditNoteId("=") = value
        End With
        Return CreditNoteOperationalCosts(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter as above, returned through ListAsDataTable, so service clients are served by the
    ''' provider and only the key and CreditNoteId columns are returned.
    ''' </summary>
    Public Function ListAsDataTableByCreditNoteId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CreditNoteId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, returned as a List of loaded instances.
    ''' </summary>
    Public Function ListAsCreditNoteOperationalCostsByCreditNoteId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CreditNoteOperationalCost)
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CreditNoteId("=") = value
        End With
        Return ListAsCreditNoteOperationalCosts(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter, returned as drop-down ID and label pairs.
    ''' </summary>
    Public Function FetchListForComboControlByCreditNoteId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CreditNoteId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The cost-type helpers mirror the CreditNoteId ones, with SundryCostTypeId as the key column.
    ''' </summary>
    Public Function CreditNoteOperationalCostsBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CreditNoteOperationalCost)
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId("=") = value
        End With
        Return CreditNoteOperationalCosts(filterArgs)
    End Function

    Public Function ListAsDataTableBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCreditNoteOperationalCostsBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CreditNoteOperationalCost)
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId("=") = value
        End With
        Return ListAsCreditNoteOperationalCosts(filterArgs)
    End Function

    Public Function FetchListForComboControlBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The vendor helpers mirror them again, keyed on VendorId.
    ''' </summary>
    Public Function CreditNoteOperationalCostsByVendorId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of CreditNoteOperationalCost)
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VendorId("=") = value
        End With
        Return CreditNoteOperationalCosts(filterArgs)
    End Function

    Public Function ListAsDataTableByVendorId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VendorId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCreditNoteOperationalCostsByVendorId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of CreditNoteOperationalCost)
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VendorId("=") = value
        End With
        Return ListAsCreditNoteOperationalCosts(filterArgs)
    End Function

    Public Function FetchListForComboControlByVendorId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VendorId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on DeletedDate alone, so every line deleted on or after the given date, or carrying
    ''' a later date, is included.
    ''' </summary>
    Public Function CreditNoteOperationalCostsByDeletedDate(ByVal value As Date) As IQueryable(Of CreditNoteOperationalCost)
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return CreditNoteOperationalCosts(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCreditNoteOperationalCostsByDeletedDate(ByVal value As Date) As List(Of CreditNoteOperationalCost)
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsCreditNoteOperationalCosts(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' The count helpers use the same filters as the list helpers and return the base RecordCount
    ''' for them.
    ''' </summary>
    Public Function RecordCountByCreditNoteId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CreditNoteId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountBySundryCostTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SundryCostTypeId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByVendorId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .VendorId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Sub New()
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
    ''' Runs during construction through the base class. It sets the wording used in error messages
    ''' through ClassNameAsWords and turns on UsesDeletedDate for this class.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' This column list must stay the same as the SELECTs in ListByFilterArguments,
    ''' CreditNoteOperationalCosts, ListAsCreditNoteOperationalCosts and
    ''' FieldNames.OpenRecordSelect, and as the columns in mDataTableInit, when a column is added.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  CreditNoteOperationalCostId, CreditNoteId, SundryCostTypeId, Quantity, Rate, GstApplicable, VendorId, Comment, InvoiceNumber, InvoiceDate, Paid, Reference, VendorRate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditToCustomer, InternalCredit, GLCode, ChargeToCustomer FROM [dbo].[CreditNoteOperationalCost]"
    End Function

    ''' <summary>
    ''' The getter converts the row to a dictionary through DataRowToRecordData. The setter creates
    ''' a row first if none exists, copies the values in, then derives state: OldId takes the loaded
    ''' key, a key of 0 marks the object new, and RecordIsDeleted follows DeletedDate. For example,
    ''' loading key 15 with DeletedDate equal to EmptyDateValue gives OldId 15, an existing record,
    ''' not deleted.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow("CreditNoteOperationalCostId")) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory row layout and defaults. Foreign keys default to -1, the value the
    ''' lazy CreditNote, SundryCostType and Vendor properties treat as unset. Strings default to ""
    ''' and flags to False. CreatedDateTime has no default, which is why AddNew fills it. The column
    ''' names must match the SQL and FieldNames.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New System.Data.DataTable
        With mDataTable
            Dim col As New System.Data.DataColumn("CreditNoteOperationalCostId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New System.Data.DataColumn("SundryCostTypeId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New System.Data.DataColumn("Quantity", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New System.Data.DataColumn("Rate", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New System.Data.DataColumn("GstApplicable", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New System.Data.DataColumn("VendorId", GetType(Integer))
            col.DefaultValue = -1
            .Columns.Add(col)
            col = New System.Data.DataColumn("Comment", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New System.Data.DataColumn("InvoiceNumber", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New System.Data.DataColumn("InvoiceDate", GetType(Date))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            col = New System.Data.DataColumn("Paid", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New System.Data.DataColumn("Reference", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New System.Data.DataColumn("VendorRate", GetType(Decimal))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New System.Data.DataColumn("Exported", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New System.Data.DataColumn("DeletedDate", GetType(Date))
            col.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(col)
            col = New System.Data.DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(col)
            col = New System.Data.DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)
            col = New System.Data.DataColumn("CreditToCustomer", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New System.Data.DataColumn("InternalCredit", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
            col = New System.Data.DataColumn("GLCode", GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New System.Data.DataColumn("ChargeToCustomer", GetType(Boolean))
            col.DefaultValue = False
            .Columns.Add(col)
        End With
    End Sub

    ''' <summary>
    ''' ParentId is another name for CreditNoteId, so setting it moves the line
    ''' to another credit note.
    ''' </summary>
    Public Property ParentId As Integer
        Get
            Return CreditNoteId
        End Get
        Set(ByVal value As Integer)
            CreditNoteId = value
        End Set
    End Property

    ''' <summary>
    ''' Each setter records a condition on one column with the given comparison operator, "=" by
    ''' default. For example, .Rate("&gt;=") = 10 asks for rates of at least 10, and .Id("&lt;&gt;")
    ''' = ID excludes one key, as the duplicate check does. Getters read back the stored value or
    ''' the default given.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' The list setters pass a List(Of Integer) together with extra key names to SetFilter;
        ''' FetchParentIds uses Ids this way for batches of up to 1000 keys.
        ''' </summary>
        Public Overloads Property SundryCostTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(CreditNoteOperationalCost.TABLE_NAME, "SundryCostTypeIds", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator, "SundryCostTypeIds", "SundryCostTypeIds")
            End Set
        End Property

        Public Overloads Property CreditNoteIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(CreditNoteOperationalCost.TABLE_NAME, "CreditNoteIds", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, CreditNoteOperationalCost.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator, "CreditNoteIds", "CreditNoteIds")
            End Set
        End Property

        Public Overloads Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(CreditNoteOperationalCost.TABLE_NAME, "CreditNoteOperationalCostId", New List(Of Integer))
            End Get
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "CreditNoteOperationalCostId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CreditNoteOperationalCostId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CreditNoteOperationalCostId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property CreditNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CreditNoteOperationalCost.TABLE_NAME, CreditNoteOperationalCost.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, CreditNoteOperationalCost.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CreditNoteOperationalCost.TABLE_NAME, "SundryCostTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(CreditNoteOperationalCost.TABLE_NAME, "Quantity", 0.0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Overloads Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(CreditNoteOperationalCost.TABLE_NAME, "Rate", 0.0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Overloads Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(CreditNoteOperationalCost.TABLE_NAME, "GstApplicable", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "GstApplicable", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Overloads Property VendorId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(CreditNoteOperationalCost.TABLE_NAME, "VendorId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "VendorId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property Comment(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(CreditNoteOperationalCost.TABLE_NAME, "Comment", "")
            End Get
            Set(ByVal value As String)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "Comment", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property InvoiceNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(CreditNoteOperationalCost.TABLE_NAME, "InvoiceNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "InvoiceNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property InvoiceDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(CreditNoteOperationalCost.TABLE_NAME, "InvoiceDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Stores a from/to pair on InvoiceDate in one call through SetDateRange;
        ''' DeletedDateRangeSet and CreatedDateTimeRangeSet do the same for their columns.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(CreditNoteOperationalCost.TABLE_NAME, "InvoiceDate", fromDate, toDate)
        End Sub

        Public Overloads Property Paid(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(CreditNoteOperationalCost.TABLE_NAME, "Paid", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "Paid", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Overloads Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(CreditNoteOperationalCost.TABLE_NAME, "Reference", "")
            End Get
            Set(ByVal value As String)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "Reference", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Overloads Property VendorRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(CreditNoteOperationalCost.TABLE_NAME, "VendorRate", 0.0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "VendorRate", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Overloads Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(CreditNoteOperationalCost.TABLE_NAME, "Exported", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(CreditNoteOperationalCost.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(CreditNoteOperationalCost.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(CreditNoteOperationalCost.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(CreditNoteOperationalCost.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent sets this with OldId to test whether the stored row still carries the
        ''' held token.
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(CreditNoteOperationalCost.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Overloads Property CreditToCustomer(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(CreditNoteOperationalCost.TABLE_NAME, "CreditToCustomer", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "CreditToCustomer", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Overloads Property InternalCredit(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(CreditNoteOperationalCost.TABLE_NAME, "InternalCredit", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "InternalCredit", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Overloads Property GlCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(CreditNoteOperationalCost.TABLE_NAME, "GLCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "GLCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        Public Overloads Property ChargeToCustomer(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(CreditNoteOperationalCost.TABLE_NAME, "ChargeToCustomer", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(CreditNoteOperationalCost.TABLE_NAME, "ChargeToCustomer", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new instance starts with a default DeletedDate parameter. Methods that need other
        ''' conditions call ClearFilterParameters before adding their own, while the By* helpers set
        ''' DeletedDate explicitly.
        ''' </summary>
        Public Sub New()
            Me.AddDefaultDeletedDateParameter(CreditNoteOperationalCost.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Column-name constants for this table. ToArray lists every column in SELECT order and feeds
    ''' InitDataRow and GetFieldNames. The GlCode constant holds "GLCode" to match the database
    ''' column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "CreditNoteOperationalCostId"
        Public Const CreditNoteOperationalCostId As String = "CreditNoteOperationalCostId"
        Public Const CreditNoteId As String = "CreditNoteId"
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
        Public Const InternalCredit As String = "InternalCredit"
        Public Const GlCode As String = "GLCode"
        Public Const ChargeToCustomer As String = "ChargeToCustomer"

        Public Const OpenRecordSelect As String = "SELECT  CreditNoteOperationalCostId, CreditNoteId, SundryCostTypeId, Quantity, Rate, GstApplicable, VendorId, Comment, InvoiceNumber, InvoiceDate, Paid, Reference, VendorRate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditToCustomer, InternalCredit, GLCode, ChargeToCustomer FROM [dbo].[CreditNoteOperationalCost]"
        Public Shared Function ToArray() As String()
            Return New String() {"CreditNoteOperationalCostId", "CreditNoteId", SundryCostTypeId, Quantity, Rate, GstApplicable, VendorId, Comment, InvoiceNumber, InvoiceDate, Paid, Reference, VendorRate, Exported, DeletedDate, CreatedDateTime, ConcurTimeStamp, CreditToCustomer, InternalCredit, GlCode, ChargeToCustomer}
        End Function
    End Class

    ''' <summary>
    ''' Calls multiple batches if count is > batchSize
    ''' </summary>
    ''' <param name="costIds">Collection of ID's to be converted to CreditNoteIds</param>
    ''' <returns>Collection of CreditNoteIds</returns>
    Public Function FetchParentIds(costIds As IEnumerable(Of Integer)) As DorleZa.Interfaces.Structures.ReturnValue(Of IEnumerable(Of Integer)) Implements Interfaces.ICharacteristicParent.FetchParentIds
        ' Keys are read in batches of 1000 through InBatches, each batch fetching only the
        ' CreditNoteId column, and the tables are merged before Distinct removes repeats; 2,500
        ' keys therefore take three queries of 1000, 1000 and 500. An empty input gives an empty
        ' list, and any exception is returned inside the ReturnValue instead of thrown.
        Try

            Dim creditRecords As New DataTable
            For Each batch In Torvovia.Core.RadExtensions.InBatches(costIds, 1000)
                Dim idFilter As New CreditNoteOperationalCost.FilterArguments
                idFilter.Ids("=") = batch.ToList()
                creditRecords.Merge(CType(MyBase.FetchListWithProperties(idFilter, {DISPLAY_FIELDNAME}), DataTable))
            Next
            Dim records = creditRecords.AsEnumerable()
            Dim list = records.Select(Function(dr) Torvovia.Core.RadExtensions.NzInt(dr, DISPLAY_FIELDNAME)).Distinct()

            Return New DorleZa.Interfaces.Structures.ReturnValue(Of IEnumerable(Of Integer))(list)
        Catch ex As Exception
            Return New DorleZa.Interfaces.Structures.ReturnValue(Of IEnumerable(Of Integer))(New Torvovia.Core.MethodResult(ex))
        End Try
    End Function

    ''' <summary>
    ''' Opens a separate instance and throws ApplicationException when the open fails, so an id of 0
    ''' always throws through OpenRecord's guard.
    ''' </summary>
    Public Function GetBusinessObject(objectId As Integer) As Torvovia.Core.BaseBusinessClass Implements Interfaces.ICharacteristicParent.GetBusinessObject
        Dim BusinessObject As New CreditNoteOperationalCost(mSysArgs, mDbTransaction)
        Dim result As Torvovia.Interfaces.IMethodResult = BusinessObject.OpenRecord(objectId)
        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open " & BusinessObject.ClassNameAsWords & " record. " & result.ErrorMessage)
        Return BusinessObject
    End Function

    ReadOnly Property IdFieldName As String Implements Interfaces.ICharacteristicParent.IdFieldName
        Get
            Return "CreditNoteOperationalCostId"
        End Get
    End Property
    ''' <summary>
    ''' Lists OperationalCostCharacteristic rows whose UniqueParentId is this cost line and whose
    ''' DeletedDate is strictly after deleted, loading only the four named columns.
    ''' </summary>
    Public Function GetCharacteristics(value As Integer, deleted As Date) As IEnumerable(Of Interfaces.ICharacteristicValue) Implements Interfaces.ICharacteristicParent.GetCharacteristics
        Dim filterArgs As New OperationalCostCharacteristic.FilterArguments
        With filterArgs
            .CharacteristicParentId("=") = 2 ' Fixed to 2 (Credit Note)
            .UniqueParentId("=") = value
            .DeletedDate(">") = deleted
        End With
        Return New OperationalCostCharacteristic(mSysArgs, mDbTransaction).ListAsOperationalCostCharacteristicsWithProperties(filterArgs, {"CharacteristicValue", "CharacteristicTypeId", "FromDate", "ToDate"})
    End Function
    ''' <summary>
    ''' Used for Lookup Grid view only
    ''' </summary>
    Public Overloads Function ListAsDataTableById(ByVal objectId As Integer) As System.Data.DataTable Implements Interfaces.ICharacteristicParent.ListAsDataTableById
        ' A positive id selects that line. Zero or a negative id uses Id <> -1, which every saved
        ' key satisfies, so the grid lists every line, subject to the default DeletedDate
        ' parameter.
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        If objectId > 0 Then
            filterArgs.Id("=") = objectId
        Else
            filterArgs.Id("<>") = -1
        End If
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Lists the lines of one credit note through ListAsDataTable, so the columns and the provider
    ''' hand-off for service clients are the same as there.
    ''' </summary>
    Public Overloads Function ListAsDataTableByParentId(parentId As Integer) As System.Data.DataTable Implements Interfaces.ICharacteristicParent.ListAsDataTableByParentId
        Dim filterArgs As New CreditNoteOperationalCost.FilterArguments
        filterArgs.CreditNoteId("=") = parentId
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Report source with the same joins as FetchList, labelling the cost type as [Operational Cost
    ''' Type] and leaving out GLCode, ChargeMethodId and AllowManualQuantity. Total is Rate
    ''' multiplied by Quantity cast to DECIMAL(18,4), as in FetchList.
    ''' </summary>
    Public Function GetCreditNoteOperationalCostReportDataSource(filterArgs As CreditNoteOperationalCost.FilterArguments, Optional CreditOrChargeToCustomerFilter As Boolean = False) As DataTable
        Dim sSql As String
        Dim sOrderBySql As String = String.Empty
        sSql = "
SELECT
[dbo].[CreditNoteOperationalCost].CreditNoteOperationalCostId AS [ID],
[dbo].[CreditNote].CreditNoteID,
[dbo].[CreditNote].CreditRef AS [Credit Note],
[dbo].[SundryCostType].SundryCostTypeId,
[dbo].[SundryCostType].SundryCostTypeDescription AS [Operational Cost Type],
ChargeMethod.ChargeMethodDescription,
[dbo].[CreditNoteOperationalCost].Rate AS [Rate],
[dbo].[CreditNoteOperationalCost].Quantity AS [Quantity],
[dbo].[CreditNoteOperationalCost].GstApplicable AS [Gst Applicable],
CAST(
CreditNoteOperationalCost.Rate * CreditNoteOperationalCost.Quantity AS DECIMAL(18, 4)
) AS [Total],
[dbo].[CreditNoteOperationalCost].DeletedDate AS [Deleted Date],
[dbo].[CreditNoteOperationalCost].ConcurTimeStamp AS [Concur Time Stamp],
[dbo].[Vendor].VendorId,
[dbo].[Vendor].VendorCode AS [Vendor],
[dbo].[CreditNoteOperationalCost].InvoiceNumber AS [Vendor Invoice Number],
[dbo].[CreditNoteOperationalCost].InvoiceDate AS [Vendor Due Date],
[dbo].[CreditNoteOperationalCost].VendorRate AS [Vendor Rate],
[dbo].[CreditNoteOperationalCost].Comment AS [Comment],
[dbo].[CreditNoteOperationalCost].Paid AS [Paid],
[dbo].[CreditNoteOperationalCost].Reference AS [Reference],
[dbo].[CreditNoteOperationalCost].CreditToCustomer AS [Credit To Customer],
[dbo].[CreditNoteOperationalCost].InternalCredit AS [Internal Credit],
[dbo].[CreditNoteOperationalCost].Exported AS [Exported],
[dbo].[CreditNoteOperationalCost].ChargeToCustomer AS [Charge To Customer]
FROM
[dbo].[CreditNoteOperationalCost]
INNER JOIN dbo.[CreditNote] ON [dbo].[CreditNoteOperationalCost].[CreditNoteId] = dbo.[CreditNote].[CreditNoteId]
INNER JOIN dbo.[SundryCostType] ON [dbo].[CreditNoteOperationalCost].[SundryCostTypeId] = dbo.[SundryCostType].[SundryCostTypeId]
INNER JOIN dbo.[ChargeMethod] ON [dbo].[SundryCostType].[ChargeMethodId] = [dbo].[ChargeMethod].[ChargeMethodId]
INNER JOIN dbo.[Vendor] ON [dbo].[CreditNoteOperationalCost].[VendorId] = dbo.[Vendor].[VendorId]
"
        Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' When the flag is set, only lines credited or charged to the customer are kept. The
        ' clause starts with WHERE when the filter produced blank text and is joined with AND
        ' otherwise, so a filter on CreditNoteId ends in "AND (CreditToCustomer = 1 OR
        ' ChargeToCustomer = 1)".
        If CreditOrChargeToCustomerFilter Then
            If String.IsNullOrWhiteSpace(sWhere) Then
                sWhere = " WHERE ([dbo].[CreditNoteOperationalCost].CreditToCustomer = 1 OR [dbo].[CreditNoteOperationalCost].ChargeToCustomer = 1)"
            Else
                sWhere &= " AND ([dbo].[CreditNoteOperationalCost].CreditToCustomer = 1 OR [dbo].[CreditNoteOperationalCost].ChargeToCustomer = 1)"
            End If
        End If
        Return CType(MyBase.FetchList(filterArgs, sSql, sWhere, String.Empty, sOrderBySql), DataTable) ' clear order by
    End Function

End Class
