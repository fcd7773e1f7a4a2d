' Maps one row of the [dbo].[CustomerGroup] table to a business object that holds its values in a
' DataRow (mDataRow), with typed properties over that row, a nested FilterArguments class for
' building query conditions, and FieldNames constants that every SQL string and parameter name is
' built from. Several operations first check mSysArgs.ClientType: BusinessLogic and ClientServer
' clients hand the call to mSysArgs.DalvaVanProvider, and every other client runs SQL here through
' mDb and mDbTransaction. A local save validates in memory, then against the database, then runs
' an INSERT or a timestamp-guarded UPDATE and reads the new id and ConcurTimeStamp back into the
' row. The local delete path refuses while any of twelve dependent tables still reference the
' group, and reactivation clears DeletedDate before reactivating the same twelve child types. Four
' related records are opened lazily and reopened when their foreign-key id changes.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Text
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Reflection

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Business class for table CustomerGroup
''' </summary>
<DataContract()>
Public Class CustomerGroup
    Inherits BaseBusinessClass
    Implements IFileImportObjectValidator
    Implements DorleZa.Interfaces.ICharacteristicType

#Region "CustomerGroup Filter Arguments"
    ''' <summary>
    ''' Inherited filter class with additional typed filters for the relevant data fields
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


#Region "Properties"
        ''' <summary>
        ''' Every FilterArguments starts with the default deleted-date entry for TABLE_NAME. Callers
        ''' that want only their own conditions call ClearFilterParameters before setting any, as
        ''' OpenRecord, RecordExists and ValidateRecordUsingDatabase do; the By… lookups near the
        ''' end of the class skip that call and set DeletedDate on top of the default.
        ''' </summary>
        Public Sub New()
            ' Required to set the deleted filter default parameter
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' Filter for Ids
        ''' </summary>
        Public WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Write-only: the whole list goes to SetFilter under the id column with the chosen
                ' operator, so one filter entry can carry several ids at once. There is no getter,
                ' so the list cannot be read back through this property.
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Each filter property has the same shape: the setter records table, column, DbType and
        ''' comparison operator through SetFilter, and the getter returns the stored value, or the
        ''' given default (0 here) when nothing has been set. The getter ignores arithOperator, so
        ''' Id("&gt;") and Id("=") read back the same stored value.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomerGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerGroupCode, "")
            End Get
            Set(ByVal value As String)
                ' Text filters are sent as DbType.AnsiString, while
                ' SaveRecordDbCommandCreateAddParameters writes these same columns as
                ' DbType.String.
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerGroupDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Date filter getters default to Nothing, which is DateTime.MinValue, when no filter has
        ''' been set for the column.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Sets both ends of a DeletedDate range in one call through SetDateRange, instead of
            ' two separate single-operator entries.
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' IsTimeStampCurrent sets this with "=" and the in-memory stamp, pairing it with
                ' the old id to test whether the stored row still carries the stamp that was read.
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VendorNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property RequiresSsccPalletCard(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' Boolean filter getters read back False when unset, which cannot be told apart
                ' from a filter that was explicitly set to False.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.RequiresSsccPalletCard, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.RequiresSsccPalletCard, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Colour(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Colour, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Colour, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SalesModifierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SalesModifierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SalesModifierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Decimal filters use DbType.Decimal and read back 0 when unset, the same as an explicit
        ''' zero-rate filter.
        ''' </summary>
        Public Property SalesModifierRate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.SalesModifierRate, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.SalesModifierRate, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property GstApplicableForSalesInvoices(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.GstApplicableForSalesInvoices, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.GstApplicableForSalesInvoices, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property EdiExportFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.EdiExportFormatId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.EdiExportFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property LabelAddressText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabelAddressText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.LabelAddressText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property EdiNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.EdiNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.EdiNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomFileFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomFileFormatId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomFileFormatId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property EdiDeliveryMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.EdiDeliveryMethodId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.EdiDeliveryMethodId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property VendorName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VendorName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SendInvoice(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.SendInvoice, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.SendInvoice, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property SendAsn(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.SendAsn, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.SendAsn, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property SendPoa(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.SendPoa, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.SendPoa, DbType.Boolean, value, arithOperator)
            End Set
        End Property

#End Region

    End Class

    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        ' Lets base-class code build filters of this typed subclass, so those filters also start
        ' with the deleted-date default from the FilterArguments constructor.
        Return New FilterArguments
    End Function

    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Translates a property's member name into its database column for filter expressions. For
        ' example "SendAsn" yields "SendASN" and "ID" yields "CustomerGroupID". A member with no
        ' case here, such as the SalesModifier object property or a child collection, reaches Case
        ' Else and throws NotSupportedException naming the member.
        Select Case m.Name
            Case "ID"
                Return FieldNames.CustomerGroupId
            Case "CustomerGroupCode"
                Return FieldNames.CustomerGroupCode
            Case "CustomerGroupDescription"
                Return FieldNames.CustomerGroupDescription
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "VendorNumber"
                Return FieldNames.VendorNumber
            Case "RequiresSsccPalletCard"
                Return FieldNames.RequiresSsccPalletCard
            Case "Colour"
                Return FieldNames.Colour
            Case "SalesModifierId"
                Return FieldNames.SalesModifierId
            Case "SalesModifierRate"
                Return FieldNames.SalesModifierRate
            Case "GstApplicableForSalesInvoices"
                Return FieldNames.GstApplicableForSalesInvoices
            Case "EdiExportFormatId"
                Return FieldNames.EdiExportFormatId
            Case "LabelAddressText"
                Return FieldNames.LabelAddressText
            Case "EdiNumber"
                Return FieldNames.EdiNumber
            Case "CustomFileFormatId"
                Return FieldNames.CustomFileFormatId
            Case "EdiDeliveryMethodId"
                Return FieldNames.EdiDeliveryMethodId
            Case "VendorName"
                Return FieldNames.VendorName
            Case "SendInvoice"
                Return FieldNames.SendInvoice
            Case "SendAsn"
                Return FieldNames.SendAsn
            Case "SendPoa"
                Return FieldNames.SendPoa
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "Field Names"

    Public Class FieldNames
        ''' <summary>
        ''' Id and CustomerGroupId hold the same column name; filters use Id while save, delete and
        ''' primary-key code use CustomerGroupId. Several constants differ in case from their
        ''' property names (RequiresSSCCPalletCard, GSTApplicableForSalesInvoices, EDINumber,
        ''' SendASN, SendPOA), and these strings, not the property names, are the DataRow column
        ''' keys and SQL parameter names.
        ''' </summary>
        Public Const Id As String = "CustomerGroupID"
        Public Const CustomerGroupId As String = "CustomerGroupID"
        Public Const CustomerGroupCode As String = "CustomerGroupCode"
        Public Const CustomerGroupDescription As String = "CustomerGroupDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const VendorNumber As String = "VendorNumber"
        Public Const RequiresSsccPalletCard As String = "RequiresSSCCPalletCard"
        Public Const Colour As String = "Colour"
        Public Const SalesModifierId As String = "SalesModifierId"
        Public Const SalesModifierRate As String = "SalesModifierRate"
        Public Const GstApplicableForSalesInvoices As String = "GSTApplicableForSalesInvoices"
        Public Const EdiExportFormatId As String = "EdiExportFormatId"
        Public Const LabelAddressText As String = "LabelAddressText"
        Public Const EdiNumber As String = "EDINumber"
        Public Const CustomFileFormatId As String = "CustomFileFormatId"
        Public Const EdiDeliveryMethodId As String = "EdiDeliveryMethodId"
        Public Const VendorName As String = "VendorName"
        Public Const SendInvoice As String = "SendInvoice"
        Public Const SendAsn As String = "SendASN"
        Public Const SendPoa As String = "SendPOA"

        ''' <summary>
        ''' The column order here matches ToArray, so a row read with this SELECT lines up with the
        ''' field list used by InitDataRow and GetFieldNames. It carries no WHERE or ORDER BY; the
        ''' fetch methods pass it to Data.CreateCommand together with the filter and an empty
        ''' ordering.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  CustomerGroupID, CustomerGroupCode, CustomerGroupDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, VendorNumber, RequiresSSCCPalletCard, Colour, SalesModifierId, SalesModifierRate, GSTApplicableForSalesInvoices, EdiExportFormatId, LabelAddressText, EDINumber, CustomFileFormatId, EdiDeliveryMethodId, VendorName, SendInvoice, SendASN, SendPOA FROM [dbo].[CustomerGroup]"

        Public Shared Function ToArray() As String()
            ' Returns a fresh array on each call, in the same order as the columns of
            ' OpenRecordSelect; CreatedDateTime and ConcurTimeStamp are included even though the
            ' INSERT does not write them.
            Return New String() {FieldNames.Id, FieldNames.CustomerGroupCode, FieldNames.CustomerGroupDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.VendorNumber, FieldNames.RequiresSsccPalletCard, FieldNames.Colour, FieldNames.SalesModifierId, FieldNames.SalesModifierRate, FieldNames.GstApplicableForSalesInvoices, FieldNames.EdiExportFormatId, FieldNames.LabelAddressText, FieldNames.EdiNumber, FieldNames.CustomFileFormatId, FieldNames.EdiDeliveryMethodId, FieldNames.VendorName, FieldNames.SendInvoice, FieldNames.SendAsn, FieldNames.SendPoa}
        End Function

    End Class

#End Region

#Region "Properties"

    Public SkipDbUniquesness As Boolean

    Private _custgPcfs As DataTable
    Private _custgPcfsId As Integer

    ''' <summary>
    ''' The cache is keyed by _custgPcfsId. For example, open group 4 and read its formats, then
    ''' open group 9: the next read sees 9 differ from 4, drops the table and queries for group 9.
    ''' Reads that follow for the same id reuse the loaded table without a query.
    ''' </summary>
    Private ReadOnly Property CustomerGroupPalletCardFormats As DataTable
        Get
            ' The pallet card formats are loaded once per group id, and only once the record
            ' has an id above zero. The time of first access is the deleted-date argument.
            ' Later changes to the group's formats are not seen by this instance, and a new
            ' record leaves it Nothing.
            If _custgPcfsId <> CInt(Me.ID) Then
                _custgPcfs = Nothing
                _custgPcfsId = CInt(Me.ID)
            End If
            If _custgPcfs Is Nothing AndAlso CInt(Me.ID) > 0 Then
                _custgPcfs = (New CustomerGroupPalletCardFormat(mSysArgs)).ListAsDataTableByCustomerGroupId(ID, Date.Now)
            End If
            Return _custgPcfs
        End Get
    End Property

    ''' <summary>
    ''' ValidateRecordUsingDatabase reports this text against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent finds that the stored row no longer carries the stamp held in memory.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Used by ListAsDataTable when OptionalStringArgument is empty. The aliases with spaces become
    ''' the column captions of the returned DataTable, and LIST_SQL_ORDER_BY sorts by VendorName
    ''' rather than by code.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CustomerGroupID, CustomerGroupCode As [Customer Group Code], VendorName As [Vendor Name] FROM [dbo].[CustomerGroup]"
    Private Const LIST_SQL_ORDER_BY As String = "" +
                                            " ORDER BY VendorName"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' The builder is still empty when its length is tested, so no separator is ever
            ' written and the result is just CustomerGroupCode; ToString returns the same text.
            Dim uniqueDesc As New StringBuilder()

            If uniqueDesc.Length > 0 Then
                uniqueDesc.Append(", ")
            End If
            uniqueDesc.Append(Me.CustomerGroupCode)
            Return uniqueDesc.ToString
        End Get
    End Property

    ''' <summary>
    ''' Field name to be used to locate record based
    ''' specified value on the find field Open listing screen
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            ' The find field is the code column; the ICharacteristicType FindMember implementation
            ' forwards to this property.
            Return "CustomerGroupCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            ' PrimaryKeyFieldName and ValueMember both give the CustomerGroupID column;
            ' PrimaryKeyId of ICharacteristicType forwards to PrimaryKeyFieldName.
            Return FieldNames.CustomerGroupId
        End Get
    End Property

    ''' <summary>
    ''' Name of the field used as the primary key for the table
    ''' </summary>
    ''' <remarks>For Combo ValueMember property values</remarks>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.CustomerGroupId
        End Get
    End Property

    ''' <summary>
    ''' Sql statement which references the display field name for Combo and List controls
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            ' DisplayMember names the description column, and the DISPLAY_FIELDNAME constant holds
            ' the same value.
            Return FieldNames.CustomerGroupDescription
        End Get
    End Property

    ''' <summary>
    ''' Name of the table this class represents
    ''' </summary>
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Passes straight through to the base class; no column of this table changes the answer.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' The attributes carry validation and display metadata: Required and StringLength(10) for the
    ''' code, DisplayName for labels, and RadPropertyKey ties the property to TABLE_NAME and its
    ''' column. ValidateRecord repeats the required check in code, so a save is refused on an empty
    ''' code even where the attributes are not evaluated.
    ''' </summary>
    <Required(ErrorMessage:="Code is required")>
    <StringLength(10)>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CustomerGroupCode)>
    Public Property CustomerGroupCode() As String
        Get
            ' Getters cast the raw DataRow value to the declared type. mDataTableInit gives text
            ' columns a default of "", so a fresh row from that table reads as an empty string
            ' rather than DBNull.
            Return CType(Me.mDataRow(FieldNames.CustomerGroupCode), String)
        End Get
        Set(ByVal value As String)
            ' Setters trim surrounding spaces before storing, so " A1 " is saved as "A1". Trim$ of
            ' Nothing gives an empty string, which ValidateRecord then reports as a missing code.
            Me.mDataRow(FieldNames.CustomerGroupCode) = Trim$(value)
        End Set
    End Property

    <Required(ErrorMessage:="Description is required")>
    <StringLength(50)>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CustomerGroupDescription)>
    Public Property CustomerGroupDescription() As String
        Get
            Return CType(Me.mDataRow(FieldNames.CustomerGroupDescription), String)
        End Get
        Set(ByVal value As String)
            Me.mDataRow(FieldNames.CustomerGroupDescription) = Trim$(value)
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CType(Me.mDataRow(FieldNames.DeletedDate), DateTime)
        End Get
        Set(ByVal value As DateTime)
            ' Nothing (DateTime.MinValue) is turned into Constants.EmptyDateValue, the marker for
            ' a live record, and RecordIsDeleted follows the stored value: setting Date.Now marks
            ' the record deleted, while setting Nothing or EmptyDateValue clears the flag. The
            ' change stays in memory until SaveRecord writes DeletedDate.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            Me.mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' Read-only here: AddNew stamps it with the local clock, the INSERT leaves the column
            ' out, and a DBNull value reads as Nothing. The child collection properties pass this
            ' value as their date argument.
            If IsDBNull(Me.mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(Me.mDataRow(FieldNames.CreatedDateTime), DateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' UIHint("HiddenInput") keeps the stamp in the form without showing it, so it can travel back
    ''' with an edit.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' A new record has no stamp yet and reads Nothing. SaveRecord fills the column from
            ' the @ConcurTimeStamp output after each successful write, and the next UPDATE sends
            ' it back as its WHERE guard.
            If IsDBNull(Me.mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(Me.mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            Me.mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    <Required(ErrorMessage:="Vendor Number is required")>
    <StringLength(20)>
    <DisplayName("Vendor Number")>
    <RadPropertyKey(TABLE_NAME, FieldNames.VendorNumber)>
    Public Property VendorNumber() As String
        Get
            Return CType(Me.mDataRow(FieldNames.VendorNumber), String)
        End Get
        Set(ByVal value As String)
            Me.mDataRow(FieldNames.VendorNumber) = Trim$(value)
        End Set
    End Property

    <DisplayName("Requires SSCCPallet Card")>
    <RadPropertyKey(TABLE_NAME, FieldNames.RequiresSsccPalletCard)>
    <UIHint("CheckBox")>
    Public Property RequiresSsccPalletCard() As Boolean
        Get
            ' Boolean columns default to False in mDataTableInit, so a fresh row reads False until
            ' a value is set.
            Return CType(Me.mDataRow(FieldNames.RequiresSsccPalletCard), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.mDataRow(FieldNames.RequiresSsccPalletCard) = value
        End Set
    End Property

    <Required(ErrorMessage:="Colour is required")>
    <DisplayName("Colour")>
    <RadPropertyKey(TABLE_NAME, FieldNames.Colour)>
    Public Property Colour() As Integer
        Get
            Return CType(Me.mDataRow(FieldNames.Colour), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.mDataRow(FieldNames.Colour) = value
        End Set
    End Property

    ''' <summary>
    ''' UIHint names the drop-down editor template for picking the sales modifier; the same pattern
    ''' is used for the other three foreign-key ids.
    ''' </summary>
    <Required(ErrorMessage:="Sales Modifier is required")>
    <DisplayName("Sales Modifier")>
    <RadPropertyKey(TABLE_NAME, FieldNames.SalesModifierId)>
    <UIHint("DDLSalesModifiers")>
    <RadListFilter(True, 0)>
    Public Property SalesModifierId() As Integer
        Get
            Return CType(Me.mDataRow(FieldNames.SalesModifierId), Integer)
        End Get
        Set(ByVal value As Integer)
            ' Changing the id does not touch the cached SalesModifier object. The SalesModifier
            ' property notices the mismatch on its next read and reopens the matching record.
            Me.mDataRow(FieldNames.SalesModifierId) = value
        End Set
    End Property

    Private _salesModifier As SalesModifier
    Public ReadOnly Property SalesModifier() As SalesModifier
        Get
            ' The first read creates the related object on the same system arguments and
            ' transaction and puts it in add mode. Each read then compares its ID with
            ' SalesModifierId: -1, the column default, resets it to a blank new record, and any
            ' other value reopens it. For example, cached id 3 with SalesModifierId 5 causes
            ' OpenRecord(5), while matching ids reuse the cached object with no query.
            If _salesModifier Is Nothing Then
                _salesModifier = New SalesModifier(mSysArgs, Me.mDbTransaction)
                _salesModifier.AddNew()
            End If
            With _salesModifier
                If CType(.ID, Integer) <> Me.SalesModifierId Then
                    If Me.SalesModifierId = -1 Then
                        .AddNew()
                    Else
                        Dim resultObject As IMethodResult = .OpenRecord(Me.SalesModifierId)
                        If resultObject.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The field is cleared before the throw, so the next read starts again
                            ' from a new object. The With block still holds its own reference, so
                            ' .ClassNameAsWords in the message reads the failed object.
                            _salesModifier = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resultObject.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _salesModifier
        End Get
    End Property

    <Required(ErrorMessage:="Sales Modifier Rate is required")>
    <StringLength(12)>
    <DisplayName("Sales Modifier Rate")>
    <RadPropertyKey(TABLE_NAME, FieldNames.SalesModifierRate)>
    Public Property SalesModifierRate() As Decimal
        Get
            ' ValidateRecord requires a non-zero rate only when SalesModifierId is above zero;
            ' with the default -1 a rate of 0 passes.
            Return CType(Me.mDataRow(FieldNames.SalesModifierRate), Decimal)
        End Get
        Set(ByVal value As Decimal)
            Me.mDataRow(FieldNames.SalesModifierRate) = value
        End Set
    End Property

    <DisplayName("GSTApplicable For Sales Invoices")>
    <RadPropertyKey(TABLE_NAME, FieldNames.GstApplicableForSalesInvoices)>
    <UIHint("CheckBox")>
    Public Property GstApplicableForSalesInvoices() As Boolean
        Get
            Return CType(Me.mDataRow(FieldNames.GstApplicableForSalesInvoices), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.mDataRow(FieldNames.GstApplicableForSalesInvoices) = value
        End Set
    End Property

    <Required(ErrorMessage:="Edi Export Format is required")>
    <DisplayName("Edi Export Format")>
    <RadPropertyKey(TABLE_NAME, FieldNames.EdiExportFormatId)>
    <UIHint("DDLEdiExportFormats")>
    <RadListFilter(True, 0)>
    Public Property EdiExportFormatId() As Integer
        Get
            Return CType(Me.mDataRow(FieldNames.EdiExportFormatId), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.mDataRow(FieldNames.EdiExportFormatId) = value
        End Set
    End Property

    Private _ediExportFormat As EdiExportFormat
    Public ReadOnly Property EdiExportFormat() As EdiExportFormat
        Get
            ' Same lazy pattern as SalesModifier, keyed on EdiExportFormatId: -1 gives a blank new
            ' record, another id reopens, and a failed open clears the cache and throws
            ' ApplicationException.
            If _ediExportFormat Is Nothing Then
                _ediExportFormat = New EdiExportFormat(mSysArgs, Me.mDbTransaction)
                _ediExportFormat.AddNew()
            End If
            With _ediExportFormat
                If CType(.ID, Integer) <> Me.EdiExportFormatId Then
                    If Me.EdiExportFormatId = -1 Then
                        .AddNew()
                    Else
                        Dim resultObject As IMethodResult = .OpenRecord(Me.EdiExportFormatId)
                        If resultObject.Result <> IMethodResult.MethodResultStatus.Success Then
                            _ediExportFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resultObject.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _ediExportFormat
        End Get
    End Property

    <Required(ErrorMessage:="Label Address Text is required")>
    <DisplayName("Label Address Text")>
    <RadPropertyKey(TABLE_NAME, FieldNames.LabelAddressText)>
    <DataType(DataType.MultilineText)>
    Public Property LabelAddressText() As String
        Get
            Return CType(Me.mDataRow(FieldNames.LabelAddressText), String)
        End Get
        Set(ByVal value As String)
            Me.mDataRow(FieldNames.LabelAddressText) = Trim$(value)
        End Set
    End Property

    <Required(ErrorMessage:="EDINumber is required")>
    <StringLength(20)>
    <DisplayName("EDINumber")>
    <RadPropertyKey(TABLE_NAME, FieldNames.EdiNumber)>
    Public Property EdiNumber() As String
        Get
            Return CType(Me.mDataRow(FieldNames.EdiNumber), String)
        End Get
        Set(ByVal value As String)
            Me.mDataRow(FieldNames.EdiNumber) = Trim$(value)
        End Set
    End Property

    <Required(ErrorMessage:="Custom File Format is required")>
    <DisplayName("Custom File Format")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CustomFileFormatId)>
    <UIHint("DDLCustomFileFormats")>
    <RadListFilter(True, 0)>
    Public Property CustomFileFormatId() As Integer
        Get
            Return CType(Me.mDataRow(FieldNames.CustomFileFormatId), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.mDataRow(FieldNames.CustomFileFormatId) = value
        End Set
    End Property

    Private _customFileFormat As CustomFileFormat
    Public ReadOnly Property CustomFileFormat() As CustomFileFormat
        Get
            ' Same lazy pattern, keyed on CustomFileFormatId; the cached object shares this
            ' record's transaction, so it sees uncommitted writes made in it.
            If _customFileFormat Is Nothing Then
                _customFileFormat = New CustomFileFormat(mSysArgs, Me.mDbTransaction)
                _customFileFormat.AddNew()
            End If
            With _customFileFormat
                If CType(.ID, Integer) <> Me.CustomFileFormatId Then
                    If Me.CustomFileFormatId = -1 Then
                        .AddNew()
                    Else
                        Dim resultObject As IMethodResult = .OpenRecord(Me.CustomFileFormatId)
                        If resultObject.Result <> IMethodResult.MethodResultStatus.Success Then
                            _customFileFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resultObject.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customFileFormat
        End Get
    End Property

    <Required(ErrorMessage:="Edi Delivery Method is required")>
    <DisplayName("Edi Delivery Method")>
    <RadPropertyKey(TABLE_NAME, FieldNames.EdiDeliveryMethodId)>
    <UIHint("DDLEdiDeliveryMethods")>
    <RadListFilter(True, 0)>
    Public Property EdiDeliveryMethodId() As Integer
        Get
            Return CType(Me.mDataRow(FieldNames.EdiDeliveryMethodId), Integer)
        End Get
        Set(ByVal value As Integer)
            Me.mDataRow(FieldNames.EdiDeliveryMethodId) = value
        End Set
    End Property

    Private _ediDeliveryMethod As EdiDeliveryMethod
    Public ReadOnly Property EdiDeliveryMethod() As EdiDeliveryMethod
        Get
            ' Same lazy pattern, keyed on EdiDeliveryMethodId; a failed open leaves the field
            ' Nothing so the following read retries from scratch.
            If _ediDeliveryMethod Is Nothing Then
                _ediDeliveryMethod = New EdiDeliveryMethod(mSysArgs, Me.mDbTransaction)
                _ediDeliveryMethod.AddNew()
            End If
            With _ediDeliveryMethod
                If CType(.ID, Integer) <> Me.EdiDeliveryMethodId Then
                    If Me.EdiDeliveryMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim resultObject As IMethodResult = .OpenRecord(Me.EdiDeliveryMethodId)
                        If resultObject.Result <> IMethodResult.MethodResultStatus.Success Then
                            _ediDeliveryMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & resultObject.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _ediDeliveryMethod
        End Get
    End Property

    <StringLength(50)>
    <DisplayName("Vendor Name")>
    <RadPropertyKey(TABLE_NAME, FieldNames.VendorName)>
    Public Property VendorName() As String
        Get
            Return CType(Me.mDataRow(FieldNames.VendorName), String)
        End Get
        Set(ByVal value As String)
            Me.mDataRow(FieldNames.VendorName) = Trim$(value)
        End Set
    End Property

    <DisplayName("Send Invoice")>
    <RadPropertyKey(TABLE_NAME, FieldNames.SendInvoice)>
    <UIHint("CheckBox")>
    Public Property SendInvoice() As Boolean
        Get
            Return CType(Me.mDataRow(FieldNames.SendInvoice), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.mDataRow(FieldNames.SendInvoice) = value
        End Set
    End Property

    <DisplayName("Send ASN")>
    <RadPropertyKey(TABLE_NAME, FieldNames.SendAsn)>
    <UIHint("CheckBox")>
    Public Property SendAsn() As Boolean
        Get
            Return CType(Me.mDataRow(FieldNames.SendAsn), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.mDataRow(FieldNames.SendAsn) = value
        End Set
    End Property

    <DisplayName("Send POA")>
    <RadPropertyKey(TABLE_NAME, FieldNames.SendPoa)>
    <UIHint("CheckBox")>
    Public Property SendPoa() As Boolean
        Get
            Return CType(Me.mDataRow(FieldNames.SendPoa), Boolean)
        End Get
        Set(ByVal value As Boolean)
            Me.mDataRow(FieldNames.SendPoa) = value
        End Set
    End Property



#Region "Child collection properties"

    ''' <summary>
    ''' Each read builds a helper on the shared system arguments and transaction and runs a fresh
    ''' query; nothing is cached, so repeated reads query the database each time. The date argument
    ''' is CreatedDateTime; in this class's own By… lookups such an argument becomes a DeletedDate
    ''' &gt;= filter.
    ''' </summary>
    Public ReadOnly Property BrandToCustomerGroups() As List(Of BrandToCustomerGroup)
        Get
            Dim child As BrandToCustomerGroup = New BrandToCustomerGroup(mSysArgs, mDbTransaction)
            Return child.ListAsBrandToCustomerGroupsByCustomerGroupId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property CustomerGroupDateConfigurations() As List(Of CustomerGroupDateConfiguration)
        Get
            Dim child As CustomerGroupDateConfiguration = New CustomerGroupDateConfiguration(mSysArgs, mDbTransaction)
            Return child.ListAsCustomerGroupDateConfigurationsByCustomerGroupId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property CustomerPlanLines() As List(Of CustomerPlanLine)
        Get
            Dim child As CustomerPlanLine = New CustomerPlanLine(mSysArgs, mDbTransaction)
            Return child.ListAsCustomerPlanLinesByCustomerGroupId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

#End Region

#End Region

#Region "Functions"

    Public Overrides Sub AddNew()
        ' Resets to a new, live record: mbIsNew makes the next SaveRecord insert, OldId 0 means no
        ' stored row is targeted, and the fresh row takes the defaults from mDataTableInit,
        ' including -1 for the four foreign-key ids. CreatedDateTime uses the local clock, not the
        ' server date that DeleteRecord compares against.
        mbIsNew = True
        OldId = 0
        Me.RecordIsDeleted = False

        Me.mDataRow = CreateDataRow()
        Me.mDataRow(FieldNames.CreatedDateTime) = System.DateTime.Now
        Me.mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    Public Overrides Sub Clone()
        ' Keeps every other value in the current row and only zeroes the id, so the next save
        ' inserts a copy. The copied ConcurTimeStamp is not sent, because the insert's stamp
        ' parameter is output-only. The code is unchanged, so ValidateRecordUsingDatabase reports
        ' a duplicate against the source row until the code is edited.
        mbIsNew = True
        OldId = 0
        Me.mDataRow(FieldNames.CustomerGroupId) = 0
    End Sub

    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' A DBNull value returns False without any query. Any other value is converted to Integer
        ' and checked through the filter overload, which passes straight to the base class.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As FilterArguments = New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway CustomerGroup supplies a blank row carrying this class's column defaults;
        ' that row and FieldNames.ToArray are handed to the base InitDataRow together with the
        ' caller's row.
        Dim newMasterDataRow As DataRow = (New CustomerGroup(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, newMasterDataRow, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        ' An id of 0, the default of a new row, returns NullRecord without querying; Nothing
        ' converts to 0 and takes the same path. Otherwise the filter is cleared, set to
        ' CustomerGroupID = value, and OpenRecordByFilterArguments does the lookup.
        If CType(value, Integer) = 0 Then
            Return (New MethodResult(IMethodResult.MethodResultStatus.NullRecord, "Unable to open record where Id has not been specified."))
        End If
        Dim filterArgs As FilterArguments = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Function OpenRecordByCustomerGroupCode(customerGroupCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            ' The code is matched with "=" exactly as passed in, without the trimming the
            ' CustomerGroupCode setter applies.
            .CustomerGroupCode("=") = customerGroupCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function


    Public Function RecordExistsForCustomerGroupCode(customerGroupCode As String) As Boolean
        Dim filterArgs As FilterArguments = New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .CustomerGroupCode("=") = customerGroupCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The broadcast action is chosen before any branch: add when the record is new, change
        ' otherwise, so both the provider route and the local route report the same kind of event.
        Dim resultObject As IMethodResult = New MethodResult(), action As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.add
        Else
            action = IObjectEvents.zalbeRexAction.change
        End If
        ' BusinessLogic and ClientServer clients hand the whole save to DalvaVanProvider, which
        ' writes any error into ErrorMessage. This route skips the local validation, the
        ' HasChanges shortcut and the id and timestamp read-back, and broadcasts only when the
        ' provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessLogic, ISystemArguments.ClientTypeIndex.ClientServer
                Dim resultObj As IMethodResult = New MethodResult()
                If (mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), resultObj.ErrorMessage)) Then
                    If broadCastEvents Then
                        Me.Broadcast(action, Me.ID)
                    End If
                    resultObj.Result = IMethodResult.MethodResultStatus.Success
                Else
                    resultObj.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return resultObj
        End Select
        ' Every other client type saves locally. ReOpenRequired is cleared first so it reflects
        ' only this attempt. In-memory rules run before the database checks, all errors from both
        ' are returned together, and nothing is written if any exist.
        ReOpenRequired = False
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return (New MethodResult(errors))
        End If
        ' With valid data but nothing changed, the call returns Success without running the write,
        ' so no audit row or broadcast follows. For example, OpenRecord(7) followed by
        ' SaveRecord(True) with no edits ends here.
        If Not Me.HasChanges Then
            Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
        End If
        Try

            Dim myDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero affected rows means the statement matched no row, which for an UPDATE happens
            ' when the stored ConcurTimeStamp no longer equals the one sent. ReOpenRequired then
            ' tells the caller to reload before trying again.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                ' something went wrong
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordAlreadyChanged)
            Else
                If mbIsNew Then
                    ' Only an insert takes the new identity from @ReturnId; for example an insert
                    ' that assigned identity 57 sets CustomerGroupID to 57. The stamp is read back
                    ' after both inserts and updates, so the next UPDATE guards against the
                    ' current version.
                    mDataRow(FieldNames.CustomerGroupId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))
                End If
                If FieldNames.ConcurTimeStamp.Length > 0 Then
                    mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
                End If
                SaveRecordAudit(action)
                ' AcceptChanges runs after the audit write and before the broadcast. OldId and
                ' mbIsNew are updated last, so a later save of this same object becomes an UPDATE
                ' with WhereId equal to the new id.
                Me.mDataRow.AcceptChanges()
                If broadCastEvents Then
                    Me.Broadcast(action, Me.ID)
                End If
                OldId = Me.ID
                mbIsNew = False
                resultObject.Result = IMethodResult.MethodResultStatus.Success
            End If

        Catch ex As Exception
            ' Any exception from building or running the command ends here as a MethodResult
            ' wrapping it. mbIsNew and OldId keep their old values in that case, since they are
            ' set only after the broadcast.
            resultObject = New MethodResult("Error Saving Customer Group", ex)
        End Try
        Return resultObject
    End Function

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        ' Provider clients delegate the whole operation. The local route walks the checked values
        ' and then the unchecked ones, stopping at the first failing save or delete and returning
        ' that result.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessLogic, ISystemArguments.ClientTypeIndex.ClientServer

                Dim resultObj As IMethodResult = New MethodResult()
                If (mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, resultObj.ErrorMessage)) Then
                    resultObj.Result = IMethodResult.MethodResultStatus.Success
                Else
                    resultObj.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return resultObj

        End Select
        Dim iParentId As Integer = parentId

        Dim filterArgs As New FilterArguments()
        With filterArgs
            For i As Integer = 0 To checkedValues.Length - 1
                Dim valueId As Integer = CType(checkedValues(i), Integer)
                ' objects which are checked
                .ClearFilterParameters()
                If Not RecordExists(filterArgs) Then
                    AddNew()
                    Dim saveResult As IMethodResult = SaveRecord(False)
                    If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return saveResult
                    End If
                End If
            Next
            For i As Integer = 0 To unCheckedValues.Length - 1
                Dim valueId As Integer = CType(unCheckedValues(i), Integer)
                ' objects which are unchecked
                .ClearFilterParameters()
                ' Each unchecked id that exists is removed with EnforceDelete set, without
                ' broadcasts and with warnings ignored. EnforceDelete stays set on this instance
                ' after the loop.
                .Id("=") = valueId
                If Me.RecordExists(filterArgs) Then
                    Me.EnforceDelete = True
                    Dim deleteRecordResult As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If deleteRecordResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return deleteRecordResult
                    End If
                End If
            Next
        End With
        Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            ' SaveRecord's no-change shortcut depends on this value, which comes unchanged from
            ' the base class.
            Return MyBase.HasChanges()
        End Get
    End Property

    ' <summary>
    ' Summary of SaveRecordDbCommandCreate
    ' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand

        ' The statement is chosen by mbIsNew while the stamp parameter's direction follows
        ' bIsInsert; SaveRecord passes mbIsNew for both, keeping the two in step.
        If mbIsNew Then
            myDbCommand = (Me.CreateInsertDbCommand(myDb))
        Else
            myDbCommand = (Me.CreateUpdateDbCommand(myDb))
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sbSQL As StringBuilder = New StringBuilder()
        ' The column list leaves out CustomerGroupID, CreatedDateTime and ConcurTimeStamp, so the
        ' CreatedDateTime set by AddNew is not written. The trailing SELECT fills @ReturnId from
        ' SCOPE_IDENTITY() and @ConcurTimeStamp from the row just inserted, giving SaveRecord both
        ' values in one round trip.
        sbSQL.Append("INSERT INTO [dbo].[CustomerGroup](")
        sbSQL.Append(FieldNames.CustomerGroupCode)
        sbSQL.Append(", " & FieldNames.CustomerGroupDescription)
        sbSQL.Append(", " & FieldNames.DeletedDate)
        sbSQL.Append(", " & FieldNames.VendorNumber)
        sbSQL.Append(", " & FieldNames.RequiresSsccPalletCard)
        sbSQL.Append(", " & FieldNames.Colour)
        sbSQL.Append(", " & FieldNames.SalesModifierId)
        sbSQL.Append(", " & FieldNames.SalesModifierRate)
        sbSQL.Append(", " & FieldNames.GstApplicableForSalesInvoices)
        sbSQL.Append(", " & FieldNames.EdiExportFormatId)
        sbSQL.Append(", " & FieldNames.LabelAddressText)
        sbSQL.Append(", " & FieldNames.EdiNumber)
        sbSQL.Append(", " & FieldNames.CustomFileFormatId)
        sbSQL.Append(", " & FieldNames.EdiDeliveryMethodId)
        sbSQL.Append(", " & FieldNames.VendorName)
        sbSQL.Append(", " & FieldNames.SendInvoice)
        sbSQL.Append(", " & FieldNames.SendAsn)
        sbSQL.Append(", " & FieldNames.SendPoa)
        sbSQL.Append(") VALUES(")
        sbSQL.Append(" @" & FieldNames.CustomerGroupCode)
        sbSQL.Append(", @" & FieldNames.CustomerGroupDescription)
        sbSQL.Append(", @" & FieldNames.DeletedDate)
        sbSQL.Append(", @" & FieldNames.VendorNumber)
        sbSQL.Append(", @" & FieldNames.RequiresSsccPalletCard)
        sbSQL.Append(", @" & FieldNames.Colour)
        sbSQL.Append(", @" & FieldNames.SalesModifierId)
        sbSQL.Append(", @" & FieldNames.SalesModifierRate)
        sbSQL.Append(", @" & FieldNames.GstApplicableForSalesInvoices)
        sbSQL.Append(", @" & FieldNames.EdiExportFormatId)
        sbSQL.Append(", @" & FieldNames.LabelAddressText)
        sbSQL.Append(", @" & FieldNames.EdiNumber)
        sbSQL.Append(", @" & FieldNames.CustomFileFormatId)
        sbSQL.Append(", @" & FieldNames.EdiDeliveryMethodId)
        sbSQL.Append(", @" & FieldNames.VendorName)
        sbSQL.Append(", @" & FieldNames.SendInvoice)
        sbSQL.Append(", @" & FieldNames.SendAsn)
        sbSQL.Append(", @" & FieldNames.SendPoa)
        sbSQL.Append("); SELECT @" & "ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM [dbo].[CustomerGroup] WHERE " & FieldNames.CustomerGroupId & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sbSQL.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        Dim sbSQL As StringBuilder = New StringBuilder()
        ' The SET list comes from SaveRecordUpdateSQLGet. WhereId is OldId, the id the record was
        ' loaded or last saved with, and the stamp comparison makes the UPDATE affect no rows if
        ' the stored row has changed since. The second statement reads the row's stamp back into
        ' @ConcurTimeStamp and echoes the id into @ReturnId.
        sbSQL.Append("UPDATE [dbo].[CustomerGroup] SET ")
        sbSQL.Append(SaveRecordUpdateSQLGet)
        sbSQL.Append(" WHERE " & FieldNames.CustomerGroupId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = " & "@ConcurTimeStamp")
        sbSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = " & FieldNames.ConcurTimeStamp & " FROM [dbo].[CustomerGroup] WHERE " & FieldNames.CustomerGroupId & "=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sbSQL.ToString())
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        ' Parameter names are the FieldNames constants, matching the @ placeholders in the INSERT;
        ' text values are sent as DbType.String. Every field is added whether or not it changed,
        ' and the UPDATE's SET text must use the same names.
        myDb.AddInParameter(myDbCommand, FieldNames.CustomerGroupCode, DbType.String, Me.CustomerGroupCode)
        myDb.AddInParameter(myDbCommand, FieldNames.CustomerGroupDescription, DbType.String, Me.CustomerGroupDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.VendorNumber, DbType.String, Me.VendorNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.RequiresSsccPalletCard, DbType.Boolean, Me.RequiresSsccPalletCard)
        myDb.AddInParameter(myDbCommand, FieldNames.Colour, DbType.Int32, Me.Colour)
        myDb.AddInParameter(myDbCommand, FieldNames.SalesModifierId, DbType.Int32, Me.SalesModifierId)
        myDb.AddInParameter(myDbCommand, FieldNames.SalesModifierRate, DbType.Decimal, Me.SalesModifierRate)
        myDb.AddInParameter(myDbCommand, FieldNames.GstApplicableForSalesInvoices, DbType.Boolean, Me.GstApplicableForSalesInvoices)
        myDb.AddInParameter(myDbCommand, FieldNames.EdiExportFormatId, DbType.Int32, Me.EdiExportFormatId)
        myDb.AddInParameter(myDbCommand, FieldNames.LabelAddressText, DbType.String, Me.LabelAddressText)
        myDb.AddInParameter(myDbCommand, FieldNames.EdiNumber, DbType.String, Me.EdiNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.CustomFileFormatId, DbType.Int32, Me.CustomFileFormatId)
        myDb.AddInParameter(myDbCommand, FieldNames.EdiDeliveryMethodId, DbType.Int32, Me.EdiDeliveryMethodId)
        myDb.AddInParameter(myDbCommand, FieldNames.VendorName, DbType.String, Me.VendorName)
        myDb.AddInParameter(myDbCommand, FieldNames.SendInvoice, DbType.Boolean, Me.SendInvoice)
        myDb.AddInParameter(myDbCommand, FieldNames.SendAsn, DbType.Boolean, Me.SendAsn)
        myDb.AddInParameter(myDbCommand, FieldNames.SendPoa, DbType.Boolean, Me.SendPoa)
        ' The stamp parameter is created directly on the SqlCommand, so the command must be a
        ' SqlClient.SqlCommand or the cast throws InvalidCastException. An insert has no stamp to
        ' send, so the parameter is output-only; an update sends the current stamp for the WHERE
        ' and receives the new one back in the same parameter.
        Dim pConcurrencyStamp = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            pConcurrencyStamp.Direction = ParameterDirection.Output
        Else
            pConcurrencyStamp.Direction = ParameterDirection.InputOutput
            pConcurrencyStamp.Value = Me.ConcurTimeStamp
        End If

        ' Both statements set ReturnId, but SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            ' Counts other rows with the same code; the id condition uses "<>" so the record does
            ' not clash with itself. With id 12 and code "ABC", a row 30 also coded "ABC" gives a
            ' count of 1 and an error. A new record has id 0, so any row with that code counts.
            ' The timestamp check below runs even when the code check has already failed.
            .CustomerGroupCode("=") = Me.CustomerGroupCode
            .Id("<>") = Me.Id
        End With
        If RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult("CustomerGroupCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            ' Looks for a stored row with the old id and the in-memory stamp; OldId is used rather
            ' than ID so the test targets the same row as the UPDATE's WhereId.
            .Id("=") = Me.OldId()
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' An Integer 0 is refused before any routing. Provider clients then delegate with the
        ' current EnforceDelete value. The local route opens the record into this instance, so the
        ' object's fields are replaced by the stored row before anything is deleted.
        If value.Equals(0) Then
            Return (New MethodResult(IMethodResult.MethodResultStatus.NullRecord, "Unable to delete " & ClassNameAsWords & " & record where CustomerGroupID has not been specified."))
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessLogic, ISystemArguments.ClientTypeIndex.ClientServer
                Dim resultObj As IMethodResult = New MethodResult()
                If (mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, resultObj.ErrorMessage)) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If
                    resultObj.Result = IMethodResult.MethodResultStatus.Success
                Else
                    resultObj.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return resultObj
        End Select
        Try
            Dim result As IMethodResult = OpenRecord(value)
            ' A record whose deleted date already lies before the server's current date counts
            ' as deleted. The call reports success without checking dependents or writing
            ' again. EnforceDelete skips this shortcut. The test reads DeletedDate as left by
            ' the OpenRecord call just above, and runs only when that call succeeded.
            If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                ' then referential integrity at a previous time
                Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
            End If
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
            ' give business classes an opportunity to refuse the deletion
            result = DeleteRecordOK(value, True)
            ' DeleteRecordOK is called with ignoreWarnings True, so only its dependent-record
            ' errors can stop the delete here, never its warnings.
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If
            ' ensure all children records are deleted first
            result = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Return result
            End If

            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer)
            End With

            ' The statement comes from the base CreateDeleteDbCommand with a filter on the id
            ' alone. After it runs, RecordIsDeleted is set, the delete is audited and, when asked,
            ' broadcast with the original value.
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using
            Me.RecordIsDeleted = True
            Me.DeleteRecordAudit()
            If broadCastEvents Then
                Me.Broadcast(IObjectEvents.zalbeRexAction.delete, value)
            End If
            Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
        Catch ex As Exception
            ' SqlExceptions with error number 547 (constraint conflict) get their text from
            ' CoreApplication.CreateForeignKeyConstraintErrorMessage. Every other failure
            ' returns the raw message after "Error Deleting 'Customer Group' Record: ".
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return (New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex))
            Else
                Return (New MethodResult("Error Deleting 'Customer Group' Record: " + ex.Message, ex))
            End If
        End Try
    End Function

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as NullRecord, so any return that has not set Success signals refusal.
        ' Provider clients get Success or NullRecord from the provider, with its error and warning
        ' texts written into this result.
        Dim resultObject As MethodResult = New MethodResult(IMethodResult.MethodResultStatus.NullRecord)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessLogic, ISystemArguments.ClientTypeIndex.ClientServer
                If (mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, resultObject.ErrorMessage, resultObject.WarningMessage, ignoreWarnings)) Then
                    resultObject.Result = IMethodResult.MethodResultStatus.Success
                Else
                    resultObject.Result = IMethodResult.MethodResultStatus.NullRecord
                End If
                Return resultObject
        End Select

        Dim classNameCustomerGroup As String = Me.ClassNameAsWords

        ' Each dependent table is counted for this group with the current local time as the date
        ' argument, and every check runs even after one has failed, so the message lists all
        ' blocking tables. With 2 rows in one helper's table and 1 in another's, ErrorMessage gets
        ' two lines such as "Customer Group is currently assigned to 2 … record(s), cannot
        ' delete", each ended by a CRLF.
        Dim BrandToCustomerGroupHelper As New BrandToCustomerGroup(mSysArgs, mDbTransaction)
        Dim BrandToCustomerGroupCount = BrandToCustomerGroupHelper.RecordCountByCustomerGroupId(CType(value, Integer), System.DateTime.Now)
        If BrandToCustomerGroupCount > 0 Then
            With resultObject
                .ErrorMessage = .ErrorMessage & classNameCustomerGroup & " is currently assigned to " & BrandToCustomerGroupCount & " " & BrandToCustomerGroupHelper.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End With
        End If

        Dim CustomerHelper As New Customer(mSysArgs, mDbTransaction)
        Dim CustomerCount = CustomerHelper.RecordCountByCustomerGroupId(CType(value, Integer), System.DateTime.Now)
        If CustomerCount > 0 Then
            With resultObject
                .ErrorMessage = .ErrorMessage & classNameCustomerGroup & " is currently assigned to " & CustomerCount & " " & CustomerHelper.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End With
        End If

        Dim CustomerGroupDateConfigurationHelper As New CustomerGroupDateConfiguration(mSysArgs, mDbTransaction)
        Dim CustomerGroupDateConfigurationCount = CustomerGroupDateConfigurationHelper.RecordCountByCustomerGroupId(CType(value, Integer), System.DateTime.Now)
        If CustomerGroupDateConfigurationCount > 0 Then
            With resultObject
                .ErrorMessage = .ErrorMessage & classNameCustomerGroup & " is currently assigned to " & CustomerGroupDateConfigurationCount & " " & CustomerGroupDateConfigurationHelper.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End With
        End If

        Dim CustomerGroupPalletCardFormatHelper As New CustomerGroupPalletCardFormat(mSysArgs, mDbTransaction)
        Dim CustomerGroupPalletCardFormatCount = CustomerGroupPalletCardFormatHelper.RecordCountByCustomerGroupId(CType(value, Integer), System.DateTime.Now)
        If CustomerGroupPalletCardFormatCount > 0 Then
            With resultObject
                .ErrorMessage = .ErrorMessage & classNameCustomerGroup & " is currently assigned to " & CustomerGroupPalletCardFormatCount & " " & CustomerGroupPalletCardFormatHelper.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End With
        End If

        Dim CustomerGroupProductDefinitionHelper As New CustomerGroupProductDefinition(mSysArgs, mDbTransaction)
        Dim CustomerGroupProductDefinitionCount = CustomerGroupProductDefinitionHelper.RecordCountByCustomerGroupId(CType(value, Integer), System.DateTime.Now)
        If CustomerGroupProductDefinitionCount > 0 Then
            With resultObject
                .ErrorMessage = .ErrorMessage & classNameCustomerGroup & " is currently assigned to " & CustomerGroupProductDefinitionCount & " " & CustomerGroupProductDefinitionHelper.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End With
        End If

        Dim CustomerPlanLineHelper As New CustomerPlanLine(mSysArgs, mDbTransaction)
        Dim CustomerPlanLineCount = CustomerPlanLineHelper.RecordCountByCustomerGroupId(CType(value, Integer), System.DateTime.Now)
        If CustomerPlanLineCount > 0 Then
            With resultObject
                .ErrorMessage = .ErrorMessage & classNameCustomerGroup & " is currently assigned to " & CustomerPlanLineCount & " " & CustomerPlanLineHelper.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End With
        End If

        Dim FacilityHelper As New Facility(mSysArgs, mDbTransaction)
        Dim FacilityCount = FacilityHelper.RecordCountByCustomerGroupId(CType(value, Integer), System.DateTime.Now)
        If FacilityCount > 0 Then
            With resultObject
                .ErrorMessage = .ErrorMessage & classNameCustomerGroup & " is currently assigned to " & FacilityCount & " " & FacilityHelper.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End With
        End If

        Dim MarketerToCustomerGroupHelper As New MarketerToCustomerGroup(mSysArgs, mDbTransaction)
        Dim MarketerToCustomerGroupCount = MarketerToCustomerGroupHelper.RecordCountByCustomerGroupId(CType(value, Integer), System.DateTime.Now)
        If MarketerToCustomerGroupCount > 0 Then
            With resultObject
                .ErrorMessage = .ErrorMessage & classNameCustomerGroup & " is currently assigned to " & MarketerToCustomerGroupCount & " " & MarketerToCustomerGroupHelper.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End With
        End If

        Dim PackJobHelper As New PackJob(mSysArgs, mDbTransaction)
        Dim PackJobCount = PackJobHelper.RecordCountByCustomerGroupId(CType(value, Integer), System.DateTime.Now)
        If PackJobCount > 0 Then
            With resultObject
                .ErrorMessage = .ErrorMessage & classNameCustomerGroup & " is currently assigned to " & PackJobCount & " " & PackJobHelper.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End With
        End If

        Dim PackrunHelper As New Packrun(mSysArgs, mDbTransaction)
        Dim PackrunCount = PackrunHelper.RecordCountByCustomerGroupId(CType(value, Integer), System.DateTime.Now)
        If PackrunCount > 0 Then
            With resultObject
                .ErrorMessage = .ErrorMessage & classNameCustomerGroup & " is currently assigned to " & PackrunCount & " " & PackrunHelper.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End With
        End If

        Dim ReworkRunHelper As New ReworkRun(mSysArgs, mDbTransaction)
        Dim ReworkRunCount = ReworkRunHelper.RecordCountByCustomerGroupId(CType(value, Integer), System.DateTime.Now)
        If ReworkRunCount > 0 Then
            With resultObject
                .ErrorMessage = .ErrorMessage & classNameCustomerGroup & " is currently assigned to " & ReworkRunCount & " " & ReworkRunHelper.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End With
        End If

        Dim TemplatePackJobHelper As New TemplatePackJob(mSysArgs, mDbTransaction)
        Dim TemplatePackJobCount = TemplatePackJobHelper.RecordCountByCustomerGroupId(CType(value, Integer), System.DateTime.Now)
        If TemplatePackJobCount > 0 Then
            With resultObject
                .ErrorMessage = .ErrorMessage & classNameCustomerGroup & " is currently assigned to " & TemplatePackJobCount & " " & TemplatePackJobHelper.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
            End With
        End If

        ' Any collected error returns the result with status NullRecord. Otherwise ignoreWarnings
        ' returns a fresh Success, dropping any WarningMessage; without it a non-empty
        ' WarningMessage is returned under the NullRecord status, and only an empty one leads to
        ' Success.
        If Len(resultObject.ErrorMessage) > 0 Then
            Return resultObject
        End If
        If ignoreWarnings Then
            Return (New MethodResult(IMethodResult.MethodResultStatus.Success))
        End If
        If Len(resultObject.WarningMessage) > 0 Then
            Return resultObject
        End If

        resultObject.Result = IMethodResult.MethodResultStatus.Success
        Return resultObject
    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Hands the base implementation a new CustomerGroup built from the system arguments only,
        ' without this instance's transaction.
        Return DeleteRecordsByIds(New CustomerGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' The new filter keeps only the default deleted-date entry from its constructor, and the
        ' call passes broadcast False and ignoreWarnings False.
        Dim filterArgs As New FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ' <summary>
    ' Deletes current CustomerGroup child record(s) 
    ' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try


            Return (New MethodResult(IMethodResult.MethodResultStatus.Success))

        Catch ex As Exception
            Return (New MethodResult("Error deleting child records for Customer Group", ex))
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        ' Starts from a fresh filter with its deleted-date default and calls ClearFilterParameters
        ' only when EnforceDelete is set; the DeleteRecordsBy… methods then add their single
        ' foreign-key condition.
        Dim filterArgs As New FilterArguments()
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    Public Function DeleteRecordsBySalesModifierId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        ' Removes every CustomerGroup whose SalesModifierId equals value, passing the caller's
        ' broadcast and warning flags through; the three methods below do the same for their own
        ' foreign keys.
        filterArgs.SalesModifierId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByEdiExportFormatId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.EdiExportFormatId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCustomFileFormatId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CustomFileFormatId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByEdiDeliveryMethodId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.EdiDeliveryMethodId("=") = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function


    Public Overrides Sub ReActivateRecord(value As Object)
        If FieldNames.DeletedDate.Length = 0 Then
            ' this table is not marked for deletion
            Exit Sub
        End If
        ' Works on a separate CustomerGroup on the same transaction, so this instance's own row is
        ' not changed. A failed open or save throws InvalidOperationException with the result's
        ' message, and children are touched only after the group itself has been saved as live.
        Dim myCustomerGroup As CustomerGroup = New CustomerGroup(mSysArgs, mDbTransaction)
        Dim result As IMethodResult

        result = myCustomerGroup.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ' The lookup date is one minute before the stored deleted date: a group deleted at
        ' 14:30:00 lists children from 14:29:00. If the child lookups filter as this class's By…
        ' methods do, with DeletedDate >= the date, children stamped up to a minute earlier than
        ' the group are included.
        Dim originalDeletedDate As Date = myCustomerGroup.DeletedDate.AddMinutes(-1) ' just to be certain
        ' strip off deleted date
        myCustomerGroup.DeletedDate = Constants.EmptyDateValue
        result = myCustomerGroup.SaveRecord()

        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ' <summary>
    ' Summary of ReActivateChildRecords
    ' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        ' For each of the twelve child types, lists that type's rows for this group id with
        ' originalDeletedDate as the date argument, then calls ReActivateRecord on each listed row
        ' with its own id. The order is fixed as written, and an exception from any child stops
        ' the remaining types.
        Dim BrandToCustomerGroupHelper As BrandToCustomerGroup = New BrandToCustomerGroup(mSysArgs, mDbTransaction)
        Dim arrBrandToCustomerGroup As List(Of BrandToCustomerGroup) = BrandToCustomerGroupHelper.ListAsBrandToCustomerGroupsByCustomerGroupId(CType(value, Integer), originalDeletedDate)
        For Each myBrandToCustomerGroup As BrandToCustomerGroup In arrBrandToCustomerGroup
            myBrandToCustomerGroup.ReActivateRecord(myBrandToCustomerGroup.ID)
        Next

        Dim CustomerHelper As Customer = New Customer(mSysArgs, mDbTransaction)
        Dim arrCustomer As List(Of Customer) = CustomerHelper.ListAsCustomersByCustomerGroupId(CType(value, Integer), originalDeletedDate)
        For Each myCustomer As Customer In arrCustomer
            myCustomer.ReActivateRecord(myCustomer.ID)
        Next

        Dim CustomerGroupDateConfigurationHelper As CustomerGroupDateConfiguration = New CustomerGroupDateConfiguration(mSysArgs, mDbTransaction)
        Dim arrCustomerGroupDateConfiguration As List(Of CustomerGroupDateConfiguration) = CustomerGroupDateConfigurationHelper.ListAsCustomerGroupDateConfigurationsByCustomerGroupId(CType(value, Integer), originalDeletedDate)
        For Each myCustomerGroupDateConfiguration As CustomerGroupDateConfiguration In arrCustomerGroupDateConfiguration
            myCustomerGroupDateConfiguration.ReActivateRecord(myCustomerGroupDateConfiguration.ID)
        Next

        Dim CustomerGroupPalletCardFormatHelper As CustomerGroupPalletCardFormat = New CustomerGroupPalletCardFormat(mSysArgs, mDbTransaction)
        Dim arrCustomerGroupPalletCardFormat As List(Of CustomerGroupPalletCardFormat) = CustomerGroupPalletCardFormatHelper.ListAsCustomerGroupPalletCardFormatsByCustomerGroupId(CType(value, Integer), originalDeletedDate)
        For Each myCustomerGroupPalletCardFormat As CustomerGroupPalletCardFormat In arrCustomerGroupPalletCardFormat
            myCustomerGroupPalletCardFormat.ReActivateRecord(myCustomerGroupPalletCardFormat.ID)
        Next

        Dim CustomerGroupProductDefinitionHelper As CustomerGroupProductDefinition = New CustomerGroupProductDefinition(mSysArgs, mDbTransaction)
        Dim arrCustomerGroupProductDefinition As List(Of CustomerGroupProductDefinition) = CustomerGroupProductDefinitionHelper.ListAsCustomerGroupProductDefinitionsByCustomerGroupId(CType(value, Integer), originalDeletedDate)
        For Each myCustomerGroupProductDefinition As CustomerGroupProductDefinition In arrCustomerGroupProductDefinition
            myCustomerGroupProductDefinition.ReActivateRecord(myCustomerGroupProductDefinition.ID)
        Next

        Dim CustomerPlanLineHelper As CustomerPlanLine = New CustomerPlanLine(mSysArgs, mDbTransaction)
        Dim arrCustomerPlanLine As List(Of CustomerPlanLine) = CustomerPlanLineHelper.ListAsCustomerPlanLinesByCustomerGroupId(CType(value, Integer), originalDeletedDate)
        For Each myCustomerPlanLine As CustomerPlanLine In arrCustomerPlanLine
            myCustomerPlanLine.ReActivateRecord(myCustomerPlanLine.ID)
        Next

        Dim FacilityHelper As Facility = New Facility(mSysArgs, mDbTransaction)
        Dim arrFacility As List(Of Facility) = FacilityHelper.ListAsFacilitysByCustomerGroupId(CType(value, Integer), originalDeletedDate)
        For Each myFacility As Facility In arrFacility
            myFacility.ReActivateRecord(myFacility.ID)
        Next

        Dim MarketerToCustomerGroupHelper As MarketerToCustomerGroup = New MarketerToCustomerGroup(mSysArgs, mDbTransaction)
        Dim arrMarketerToCustomerGroup As List(Of MarketerToCustomerGroup) = MarketerToCustomerGroupHelper.ListAsMarketerToCustomerGroupsByCustomerGroupId(CType(value, Integer), originalDeletedDate)
        For Each myMarketerToCustomerGroup As MarketerToCustomerGroup In arrMarketerToCustomerGroup
            myMarketerToCustomerGroup.ReActivateRecord(myMarketerToCustomerGroup.ID)
        Next

        Dim PackJobHelper As PackJob = New PackJob(mSysArgs, mDbTransaction)
        Dim arrPackJob As List(Of PackJob) = PackJobHelper.ListAsPackJobsByCustomerGroupId(CType(value, Integer), originalDeletedDate)
        For Each myPackJob As PackJob In arrPackJob
            myPackJob.ReActivateRecord(myPackJob.ID)
        Next

        Dim PackrunHelper As Packrun = New Packrun(mSysArgs, mDbTransaction)
        Dim arrPackrun As List(Of Packrun) = PackrunHelper.ListAsPackrunsByCustomerGroupId(CType(value, Integer), originalDeletedDate)
        For Each myPackrun As Packrun In arrPackrun
            myPackrun.ReActivateRecord(myPackrun.ID)
        Next

        Dim ReworkRunHelper As ReworkRun = New ReworkRun(mSysArgs, mDbTransaction)
        Dim arrReworkRun As List(Of ReworkRun) = ReworkRunHelper.ListAsReworkRunsByCustomerGroupId(CType(value, Integer), originalDeletedDate)
        For Each myReworkRun As ReworkRun In arrReworkRun
            myReworkRun.ReActivateRecord(myReworkRun.ID)
        Next

        Dim TemplatePackJobHelper As TemplatePackJob = New TemplatePackJob(mSysArgs, mDbTransaction)
        Dim arrTemplatePackJob As List(Of TemplatePackJob) = TemplatePackJobHelper.ListAsTemplatePackJobsByCustomerGroupId(CType(value, Integer), originalDeletedDate)
        For Each myTemplatePackJob As TemplatePackJob In arrTemplatePackJob
            myTemplatePackJob.ReActivateRecord(myTemplatePackJob.ID)
        Next


    End Sub

#End Region

#Region "Fetch Functions"

    ''' <summary>
    ''' List business objects by filter
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of CustomerGroup)
        ' Runs OpenRecordSelect with the filter's conditions and no ordering, then builds one
        ' CustomerGroup per returned row on the same system arguments and transaction via
        ' OpenRecordByDataRow. Each object is independent of this instance, and an empty result
        ' gives an empty list.
        Dim fetchResultObjectList As New List(Of CustomerGroup)

        Dim fetchData As DataTable
        Dim fetchResultObject As CustomerGroup

        Const sqlMain As String = FieldNames.OpenRecordSelect
        Const sqlOrderBy As String = ""

        Using myDbCommand As DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sqlMain, sqlOrderBy)
            fetchData = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each myDataRow As DataRow In fetchData.Rows

            fetchResultObject = New CustomerGroup(mSysArgs, mDbTransaction)
            fetchResultObject.OpenRecordByDataRow(myDataRow)
            fetchResultObjectList.Add(fetchResultObject)
        Next
        Return fetchResultObjectList
    End Function

    Public Function CustomerGroups() As IQueryable(Of CustomerGroup)
        ' Public entry with a fresh filter, so only the constructor's deleted-date default
        ' applies.
        Return CustomerGroups(New FilterArguments())
    End Function

    Private Function CustomerGroups(ByVal filterArgs As IFilterArguments) As IQueryable(Of CustomerGroup)
        Dim fetchResultObjectList As New List(Of CustomerGroup)

        Dim fetchData As DataTable
        Dim fetchResultObject As CustomerGroup

        Const sqlMain As String = FieldNames.OpenRecordSelect
        Const sqlOrderBy As String = ""

        Using myDbCommand As DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sqlMain, sqlOrderBy)
            fetchData = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each myDataRow As DataRow In fetchData.Rows
            fetchResultObject = New CustomerGroup(mSysArgs, mDbTransaction)
            fetchResultObject.OpenRecordByDataRow(myDataRow)
            fetchResultObjectList.Add(fetchResultObject)
        Next

        ' The list is fully loaded before being wrapped, so LINQ operators applied to the returned
        ' IQueryable run in memory over these objects, not as SQL.
        Return fetchResultObjectList.ToArray.AsQueryable
    End Function


    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Provider clients get the provider's table. Locally only an empty OptionalStringArgument
        ' is recognised; any other value throws NotImplementedException before a query is built.
        ' The WHERE text comes from Data.CreateWhereFromArrayList over the filter's entries.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessLogic, ISystemArguments.ClientTypeIndex.ClientServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sqlMain As String
        Dim sqlOrderBy As String
        Dim sqlMain2 As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlMain = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                sqlMain2 = ""
            Case Else

                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Dim dt As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sqlMain, sqlWhere, sqlOrderBy, sqlMain2)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Return dt
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' There is no provider branch here, unlike ListAsDataTable. The query that takes effect is the
    ''' later assignment to sqlMain: columns ID, Code and Description, ordered by code ascending.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sqlMain As String
        Dim sqlOrderBy As String
        Dim sqlSelect As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = ""
                sqlOrderBy = ""
                sqlMain = "SELECT  [dbo].[CustomerGroup].CustomerGroupID As [ID], " &
                                    "[dbo].[CustomerGroup].CustomerGroupCode AS [Code] " &
                                    "FROM [dbo].[CustomerGroup]"
                sqlOrderBy = " ORDER BY [dbo].[CustomerGroup].CustomerGroupCode ASC"
                sqlMain = "SELECT  [dbo].[CustomerGroup].CustomerGroupID As [ID], " &
                                    "[dbo].[CustomerGroup].CustomerGroupCode AS [Code], " &
                                    "[dbo].[CustomerGroup].CustomerGroupDescription AS [Description] " &
                                    "FROM [dbo].[CustomerGroup]"

            Case Else

                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlMain, sqlWhere, sqlOrderBy, sqlSelect)
    End Function

    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' Uniqueness is judged on the code column alone, after GetMappedFieldNames translates it
        ' to the name used in datTable; Data.IsRecordUniqueInDataTable then tests row against
        ' datTable on that column.
        Dim mappedFieldNames As String() = {FieldNames.CustomerGroupCode}
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)

        Return Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A missing filter is replaced by a fresh one. The query that takes effect is the later
        ' assignment to sqlMain: it inner-joins SalesModifier, so a group without a matching sales
        ' modifier row is left out, and left-joins EdiExportFormat, so a group with no match still
        ' appears with a null format description.
        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If
        Dim sqlMain As String
        Dim sqlMain2 As String
        Dim sqlWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlMain = "SELECT [dbo].[CustomerGroup].CustomerGroupID AS [ID], [dbo].[CustomerGroup].CustomerGroupCode AS [Code], [dbo].[CustomerGroup].CustomerGroupDescription AS [Description], [dbo].[CustomerGroup].DeletedDate AS [Deleted Date], [dbo].[CustomerGroup].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[CustomerGroup].VendorNumber AS [Vendor Number], [dbo].[CustomerGroup].RequiresSSCCPalletCard AS [Requires SSCCPallet Card], [dbo].[CustomerGroup].Colour AS [Colour], dbo.SalesModifier.SalesModifierId, dbo.SalesModifier.SalesModifierDescription AS [Sales Modifier], [dbo].[CustomerGroup].SalesModifierRate AS [Sales Modifier Rate], [dbo].[CustomerGroup].GSTApplicableForSalesInvoices AS [GSTApplicable For Sales Invoices], dbo.EdiExportFormat.EdiExportFormatId, dbo.EdiExportFormat.ExportUsername AS [Edi Export Format], [dbo].[CustomerGroup].LabelAddressText AS [Label Address Text], [dbo].[CustomerGroup].EDINumber AS [EDINumber], dbo.CustomFileFormat.CustomFileFormatId, dbo.CustomFileFormat.ExcelSheetName AS [Custom File Format], dbo.EdiDeliveryMethod.EdiDeliveryMethodId, dbo.EdiDeliveryMethod.EdiUserName AS [Edi Delivery Method], [dbo].[CustomerGroup].VendorName AS [Vendor Name], [dbo].[CustomerGroup].SendInvoice AS [Send Invoice], [dbo].[CustomerGroup].SendASN AS [Send ASN], [dbo].[CustomerGroup].SendPOA AS [Send POA] FROM [dbo].[CustomerGroup]  INNER JOIN dbo.SalesModifier ON [dbo].[CustomerGroup].[SalesModifierId] = dbo.SalesModifier.[SalesModifierId] INNER JOIN dbo.EdiExportFormat ON [dbo].[CustomerGroup].[EdiExportFormatId] = dbo.EdiExportFormat.[EdiExportFormatId] INNER JOIN dbo.CustomFileFormat ON [dbo].[CustomerGroup].[CustomFileFormatId] = dbo.CustomFileFormat.[CustomFileFormatId] INNER JOIN dbo.EdiDeliveryMethod ON [dbo].[CustomerGroup].[EdiDeliveryMethodId] = dbo.EdiDeliveryMethod.[EdiDeliveryMethodId]"
                sqlMain2 = ""
                sqlMain = "SELECT [dbo].[CustomerGroup].CustomerGroupID AS [ID], [dbo].[CustomerGroup].CustomerGroupCode AS [Code], [dbo].[CustomerGroup].CustomerGroupDescription AS [Description], [dbo].[CustomerGroup].DeletedDate AS [Deleted Date], [dbo].[CustomerGroup].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[CustomerGroup].VendorNumber AS [Vendor Number], [dbo].[CustomerGroup].EDINumber AS [EDINumber], [dbo].[CustomerGroup].RequiresSSCCPalletCard AS [Requires SSCCPallet Card], [dbo].[CustomerGroup].Colour AS [Colour], [dbo].[SalesModifier].SalesModifierId, [dbo].[SalesModifier].SalesModifierDescription AS [Sales Modifier], [dbo].[CustomerGroup].SalesModifierRate AS [Sales Modifier Rate], [dbo].[CustomerGroup].GSTApplicableForSalesInvoices AS [GST Applicable], [dbo].[EdiExportFormat].EdiExportFormatDescription AS [Edi Export Format] FROM [dbo].[CustomerGroup]  INNER JOIN dbo.[SalesModifier] ON [dbo].[CustomerGroup].[SalesModifierId] = dbo.[SalesModifier].[SalesModifierId] LEFT OUTER JOIN dbo.[EdiExportFormat] ON [dbo].[CustomerGroup].[EdiExportFormatId] = dbo.[EdiExportFormat].[EdiExportFormatId]"
                If filterArgs Is Nothing Then
                    filterArgs = New FilterArguments
                End If
                ' Adds Id > -1 to the caller's own filter object. The cast needs a
                ' CustomerGroup.FilterArguments and throws InvalidCastException for any other
                ' IFilterArguments type.
                CType(filterArgs, CustomerGroup.FilterArguments).Id(">") = -1
            Case Else

                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlMain, sqlWhere, orderBySql, sqlMain2)
    End Function


    ''' <summary>
    ''' Return a dataset to populate a UI control.
    ''' </summary>
    ''' <param name="fetchName">Name of fetch to perform</param>
    ''' <param name="filterArgs">List of filter arguments to be used in defining the rows to be returned</param>
    ''' <returns>DataSet containing the fetched data</returns>
    ''' <remarks>
    ''' This function is overloaded by other objects in order to perform non standard fetches (such as a recursive fetch)
    ''' </remarks>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        ' No fetch names are handled locally: provider clients delegate, and every other client
        ' type gets NotImplementedException naming fetchName and the object's runtime type.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessLogic, ISystemArguments.ClientTypeIndex.ClientServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
    End Function

    ''' <summary>
    ''' Perform a generic method
    ''' </summary>
    ''' <param name="methodName">Method to be processed</param>
    ''' <param name="szData">String containing relevant data</param>
    ''' <param name="errmsg">Returned error message text</param>
    ''' <returns>True if successful, false if it failed (error message field is populated)</returns>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        ' Non-provider clients get False with errmsg naming the method and the runtime type,
        ' rather than an exception.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessLogic, ISystemArguments.ClientTypeIndex.ClientServer
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg))
        End Select
        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
        Return False
    End Function

    ''' <summary>
    ''' Perform a generic method passing a dataset back to the business database (such as to populate a dropdowns etc)
    ''' </summary>
    ''' <param name="fetchName">Method to be processed</param>
    ''' <param name="dsData">Dataset of data to be passed into and back from the business database</param>
    ''' <param name="errMsg">Returned error message text</param>
    ''' <returns>True if successful, false if it failed (error message field is populated)</returns>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessLogic, ISystemArguments.ClientTypeIndex.ClientServer
                Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg))
        End Select
        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
        Return False
    End Function

    Public Function ListAsCustomerGroups() As List(Of CustomerGroup)
        ' Passes Nothing as the filter to Data.CreateCommand, whereas CustomerGroups() passes a
        ' fresh FilterArguments.
        Return ListAsCustomerGroups(Nothing)
    End Function

    Private Function ListAsCustomerGroups(ByVal filterArgs As IFilterArguments) As List(Of CustomerGroup)
        Dim fetchResultObjectList As New List(Of CustomerGroup)

        Dim fetchData As DataTable
        Dim fetchResultObject As CustomerGroup

        Const sqlMain As String = FieldNames.OpenRecordSelect
        Const sqlOrderBy As String = ""

        Using myDbCommand As DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, sqlMain, sqlOrderBy)
            fetchData = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        For Each myDataRow As DataRow In fetchData.Rows

            fetchResultObject = New CustomerGroup(mSysArgs, mDbTransaction)
            fetchResultObject.OpenRecordByDataRow(myDataRow)
            fetchResultObjectList.Add(fetchResultObject)
        Next
        Return fetchResultObjectList
    End Function

    Public Function ListAsCustomerGroupsWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of CustomerGroup)

        Dim fetchResultObjectList As List(Of CustomerGroup) = New List(Of CustomerGroup)
        Dim fetchData As DataTable
        Dim fetchResultObject As CustomerGroup
        ' The base FetchListWithProperties result is cast to DataTable, and each row is opened
        ' into a new CustomerGroup the same way ListByFilterArguments does.
        fetchData = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        For Each myDataRow As DataRow In fetchData.Rows
            fetchResultObject = New CustomerGroup(mSysArgs, mDbTransaction)
            fetchResultObject.OpenRecordByDataRow(myDataRow)
            fetchResultObjectList.Add(fetchResultObject)
        Next
        Return fetchResultObjectList
    End Function

    Public Function CustomerGroupsByDeletedDate(ByVal value As Date) As IQueryable(Of CustomerGroup)
        ' These By… lookups skip ClearFilterParameters, so the constructor's deleted-date default
        ' is present when DeletedDate(">=") is set. The IQueryable, DataTable, List and combo
        ' variants differ only in which fetch receives the same filter.
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return CustomerGroups(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerGroupsByDeletedDate(ByVal value As Date) As List(Of CustomerGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsCustomerGroups(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function


    Public Function CustomerGroupsBySalesModifierId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of CustomerGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            ' Pairs a foreign-key match with DeletedDate >= deletedDate: value 5 and a date D
            ' return groups using sales modifier 5 whose deleted date is on or after D.
            .DeletedDate(">=") = deletedDate
            .SalesModifierId("=") = value
        End With
        Return CustomerGroups(filterArgs)
    End Function

    Public Function ListAsDataTableBySalesModifierId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SalesModifierId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerGroupsBySalesModifierId(ByVal value As Integer, deletedDate As DateTime) As List(Of CustomerGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SalesModifierId("=") = value
        End With
        Return ListAsCustomerGroups(filterArgs)
    End Function

    Public Function FetchListForComboControlBySalesModifierId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SalesModifierId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function CustomerGroupsByEdiExportFormatId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of CustomerGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EdiExportFormatId("=") = value
        End With
        Return CustomerGroups(filterArgs)
    End Function

    Public Function ListAsDataTableByEdiExportFormatId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EdiExportFormatId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerGroupsByEdiExportFormatId(ByVal value As Integer, deletedDate As DateTime) As List(Of CustomerGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EdiExportFormatId("=") = value
        End With
        Return ListAsCustomerGroups(filterArgs)
    End Function

    Public Function FetchListForComboControlByEdiExportFormatId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EdiExportFormatId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function CustomerGroupsByCustomFileFormatId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of CustomerGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatId("=") = value
        End With
        Return CustomerGroups(filterArgs)
    End Function

    Public Function ListAsDataTableByCustomFileFormatId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerGroupsByCustomFileFormatId(ByVal value As Integer, deletedDate As DateTime) As List(Of CustomerGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatId("=") = value
        End With
        Return ListAsCustomerGroups(filterArgs)
    End Function

    Public Function FetchListForComboControlByCustomFileFormatId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    Public Function CustomerGroupsByEdiDeliveryMethodId(ByVal value As Integer, deletedDate As DateTime) As IQueryable(Of CustomerGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EdiDeliveryMethodId("=") = value
        End With
        Return CustomerGroups(filterArgs)
    End Function

    Public Function ListAsDataTableByEdiDeliveryMethodId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EdiDeliveryMethodId("=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsCustomerGroupsByEdiDeliveryMethodId(ByVal value As Integer, deletedDate As DateTime) As List(Of CustomerGroup)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EdiDeliveryMethodId("=") = value
        End With
        Return ListAsCustomerGroups(filterArgs)
    End Function

    Public Function FetchListForComboControlByEdiDeliveryMethodId(ByVal value As Integer, deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EdiDeliveryMethodId("=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function


    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = value
        End With
        ' RecordCount runs the same kind of filter as the list methods but returns only how many
        ' rows match.
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountBySalesModifierId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .SalesModifierId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByEdiExportFormatId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EdiExportFormatId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByCustomFileFormatId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .CustomFileFormatId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByEdiDeliveryMethodId(ByVal value As Integer, deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .EdiDeliveryMethodId("=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "New Functions"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    ''' <summary>
    ''' This overload is the one used throughout the class for helpers and fetched objects, so they
    ''' share mSysArgs and mDbTransaction with the caller.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub


    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' Sets ClassNameAsWords, which prefixes the delete-refusal and import messages, and
        ' UsesDeletedDate, marking that this table records deletions in DeletedDate.
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' The getter converts the current row into a dictionary via Data.DataRowToRecordData.
            ' The setter creates a row through NewData when none exists, copies the dictionary in,
            ' then derives state: OldId takes the loaded id, an id of 0 marks the record new, and
            ' a DeletedDate other than EmptyDateValue sets RecordIsDeleted. A dictionary with
            ' CustomerGroupID 42 gives OldId 42 and an UPDATE on the next save.
            Return Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))

            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)

            Me.OldId = ID
            Me.mbIsNew = CType(mDataRow(FieldNames.CustomerGroupId), Integer) = 0
            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

#End Region

    Protected Overrides Sub mDataTableInit()

        Dim dc As DataColumn
        ' Defines the in-memory schema every mDataRow uses. Defaults are 0 for the id, empty text,
        ' False flags, EmptyDateValue for DeletedDate, and -1 for the four foreign-key ids, which
        ' the related-object properties treat as no record and ValidateRecord does not flag, since
        ' it rejects only 0. CreatedDateTime has no default, so it stays DBNull until AddNew sets
        ' it.
        Me.mDataTable = New DataTable()

        With Me.mDataTable

            dc = New DataColumn(FieldNames.CustomerGroupId, GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.CustomerGroupCode, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.CustomerGroupDescription, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)


            dc = New DataColumn(FieldNames.VendorNumber, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.RequiresSsccPalletCard, GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.Colour, GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.SalesModifierId, GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.SalesModifierRate, GetType(Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.GstApplicableForSalesInvoices, GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.EdiExportFormatId, GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.LabelAddressText, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.EdiNumber, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.CustomFileFormatId, GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.EdiDeliveryMethodId, GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.VendorName, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.SendInvoice, GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.SendAsn, GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

            dc = New DataColumn(FieldNames.SendPoa, GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

        End With

    End Sub

    Private ReadOnly Property TableNameICharacteristicType1() As String Implements DorleZa.Interfaces.ICharacteristicType.TableName
        Get
            ' The ICharacteristicType members forward to this class's own members (table name,
            ' primary key, find member, combo list and OpenRecord); the private ones are reachable
            ' only through the interface.
            Return TableName
        End Get
    End Property

    Public ReadOnly Property PrimaryKeyId() As String Implements DorleZa.Interfaces.ICharacteristicType.PrimaryKeyId
        Get
            Return PrimaryKeyFieldName
        End Get
    End Property

    Private ReadOnly Property FindMemberICharacteristicType() As String Implements DorleZa.Interfaces.ICharacteristicType.FindMember
        Get
            Return FindMember
        End Get
    End Property

    ''' <summary>
    ''' build from classname of table Customer Group
    ''' </summary>
    Public ReadOnly Property DisplayClassName() As String Implements DorleZa.Interfaces.ICharacteristicType.DisplayClassName
        Get
            Return ClassNameToText
        End Get
    End Property

    ''' <summary>
    ''' Text used as description field of ICharacteristic object
    ''' </summary>
    Public ReadOnly Property DescriptionField() As String Implements DorleZa.Interfaces.ICharacteristicType.DescriptionField
        Get
            ' Returns the current record's code, not its description, even though DisplayMember
            ' names the description column.
            Return CustomerGroupCode
        End Get
    End Property

    Private Function FetchListForComboControlICharacteristicType() As System.Data.DataTable Implements DorleZa.Interfaces.ICharacteristicType.FetchListForComboControl
        Return FetchListForComboControl()
    End Function

    Private Function OpenRecordICharacteristicType(value As Object) As IMethodResult Implements DorleZa.Interfaces.ICharacteristicType.OpenRecord
        Return OpenRecord(value)
    End Function

    ''' <summary>
    ''' ClassNameToText feeds ClassNameAsWords and DisplayClassName; TABLE_NAME is the key under
    ''' which every filter entry and RadPropertyKey is registered.
    ''' </summary>
    Public Const ClassNameToText As String = "Customer Group"
    Public Const TABLE_NAME As String = "[dbo].[CustomerGroup]"

    Public Const DISPLAY_FIELDNAME As String = FieldNames.CustomerGroupDescription

#Region "    Child Properties"

    Public ReadOnly Property Customers() As List(Of Customer)
        Get
            Dim child As Customer = New Customer(mSysArgs, mDbTransaction)
            ' Same uncached pattern as the child collections above: a new helper and a fresh query
            ' on every read, dated by CreatedDateTime.
            Return child.ListAsCustomersByCustomerGroupId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property CustomerGroupProductDefinitions() As List(Of CustomerGroupProductDefinition)
        Get
            Dim child As CustomerGroupProductDefinition = New CustomerGroupProductDefinition(mSysArgs, mDbTransaction)
            Return child.ListAsCustomerGroupProductDefinitionsByCustomerGroupId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property Facilitys() As List(Of Facility)
        Get
            Dim child As Facility = New Facility(mSysArgs, mDbTransaction)
            Return child.ListAsFacilitysByCustomerGroupId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property MarketerToCustomerGroups() As List(Of MarketerToCustomerGroup)
        Get
            Dim child As MarketerToCustomerGroup = New MarketerToCustomerGroup(mSysArgs, mDbTransaction)
            Return child.ListAsMarketerToCustomerGroupsByCustomerGroupId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PackJobs() As List(Of PackJob)
        Get
            Dim child As PackJob = New PackJob(mSysArgs, mDbTransaction)
            Return child.ListAsPackJobsByCustomerGroupId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property Packruns() As List(Of Packrun)
        Get
            Dim child As Packrun = New Packrun(mSysArgs, mDbTransaction)
            Return child.ListAsPackrunsByCustomerGroupId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ReworkRuns() As List(Of ReworkRun)
        Get
            Dim child As ReworkRun = New ReworkRun(mSysArgs, mDbTransaction)
            Return child.ListAsReworkRunsByCustomerGroupId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property TemplatePackJobs() As List(Of TemplatePackJob)
        Get
            Dim child As TemplatePackJob = New TemplatePackJob(mSysArgs, mDbTransaction)
            Return child.ListAsTemplatePackJobsByCustomerGroupId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

#End Region

#Region "Functions"

    Public Overrides Property ID As Object Implements IFileImportObjectValidator.ID

        Get
            ' A DBNull id reads as 0, the same value a new row's default gives, so the two cannot
            ' be told apart through ID. The value is returned as stored, typed Object, and callers
            ' convert it with CType or CInt.
            If IsDBNull(Me.mDataRow(FieldNames.CustomerGroupId)) Then
                Return 0
            End If
            Return Me.mDataRow(FieldNames.CustomerGroupId)
        End Get

        Set(ByVal value As Object)

            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                Me.mDataRow(FieldNames.CustomerGroupId) = System.DBNull.Value
            Else
                Me.mDataRow(FieldNames.CustomerGroupId) = value
            End If

        End Set

    End Property

    Public Function GetPalletCardFormatIdByType(typeId As Integer) As Integer
        ' Returns the first matching format id, or 0 when the group has no format of that type.
        ' With rows (type 2, format 7) and (type 2, format 9), type 2 gives 7 here and the list
        ' [7, 9] from GetPalletCardFormatIdsByType.
        Return GetPalletCardFormatIdsByType(typeId).FirstOrDefault
    End Function

    Public Function GetPalletCardFormatIdsByType(typeid As Integer) As List(Of Integer)
        ' Reads the cached CustomerGroupPalletCardFormats table, so no query runs once it has
        ' loaded for this id; the table's row order decides which id comes first.
        Return (From dr In CustomerGroupPalletCardFormats
                Where dr.NzInt("PalletCardTypeId") = typeid
                Select dr.NzInt("PalletCardFormatId")).ToList
    End Function

    Public Function GetPalletCardFormatQuantity(formatId As Integer) As Integer
        ' A format id of 0 or below returns 0 without reading the cached table. Otherwise the
        ' first row with that format supplies QuantityToPrint, and no match gives 0: format 7
        ' stored with quantity 2 returns 2.
        If formatId <= 0 Then
            Return 0
        End If
        Return (From dr In CustomerGroupPalletCardFormats
                Where dr.NzInt("PalletCardFormatId") = formatId
                Select dr.NzInt("QuantityToPrint")).FirstOrDefault
    End Function


    ''' <summary>
    ''' Summary of ValidateRecord
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' Checks only in-memory values and returns every failure at once, keyed by column name.
        ' Foreign-key ids fail only when exactly 0, so the -1 default passes. The rate must be
        ' non-zero only when SalesModifierId is positive: id 3 with rate 0 fails, id -1 with rate
        ' 0 passes. EdiExportFormatId has no check here.
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.CustomerGroupCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.CustomerGroupCode, "Code must be specified."))
        End If

        If String.IsNullOrEmpty(Me.CustomerGroupDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.CustomerGroupDescription, "Description must be specified."))
        End If

        If Me.SalesModifierId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.SalesModifierId, "Sales Modifier must be specified."))
        End If

        If Me.SalesModifierId > 0 AndAlso Me.SalesModifierRate = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.SalesModifierRate, "Sales Modifier Rate must be specified."))
        End If

        If Me.CustomFileFormatId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.CustomFileFormatId, "Custom File Format must be specified."))
        End If

        If Me.EdiDeliveryMethodId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.EdiDeliveryMethodId, "Edi Delivery Method must be specified."))
        End If

        Return errors
    End Function


    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport
        Try

            ' FileImportGenericObjectValidator.ValidateObjectCode judges the code first; a
            ' NullRecord result gets its message replaced with "Customer Group is required" and is
            ' returned. Otherwise the code must open a stored group on this instance, replacing
            ' its current row. A failed open is thrown and caught below, so it ends as Failure.
            Dim validateResult As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            If validateResult.Result = IMethodResult.MethodResultStatus.NullRecord Then
                validateResult.ErrorMessage = Me.ClassNameAsWords + " is required"
                Return validateResult
            End If

            Dim openResult As IMethodResult = OpenRecordByCustomerGroupCode(code)
            If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(openResult.ErrorMessage)
            End If
            openResult = Nothing
            ' On success the validator's result is returned, not the open result, so the status is
            ' whatever ValidateObjectCode gave.
            Return validateResult
        Catch ex As Exception
            ' Placeholders 0, 1 and 2 are the code, the error text and the class name: code
            ' "NORTH" with text "Not found." gives "Error opening Customer Group 'NORTH'. Not
            ' found.".
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, String.Format("Error opening {2} '{0}'. {1}", code, ex.Message, Me.ClassNameAsWords))
        End Try
    End Function


#End Region

End Class
